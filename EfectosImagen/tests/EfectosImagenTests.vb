' Una prueba por familia de efectos, sobre imagenes pequeñas creadas aqui, comprobando lo que
' prometen los comentarios de cada efecto.
Public Class EfectosImagenTests

    Private ReadOnly ef As New EfectosImagen.EfectosImagen()

    Private Shared Function Lleno(ancho As Integer, alto As Integer, c As Color) As Bitmap
        Return Pintar(New Bitmap(ancho, alto, PixelFormat.Format32bppArgb), ancho, alto, c)
    End Function

    ' Pinta de c el rectangulo de ancho x alto en la esquina superior izquierda de bmp.
    Private Shared Function Pintar(bmp As Bitmap, ancho As Integer, alto As Integer, c As Color) As Bitmap
        For y As Integer = 0 To alto - 1
            For x As Integer = 0 To ancho - 1
                bmp.SetPixel(x, y, c)
            Next
        Next
        Return bmp
    End Function

    Private Shared Function Gris(v As Integer) As Color
        Return Color.FromArgb(v, v, v)
    End Function

    ' Compara A, R, G, B con una tolerancia de 1 por el redondeo de las matrices de color.
    Private Shared Sub Igual(a As Integer, r As Integer, g As Integer, b As Integer, c As Color)
        Dim esperado = String.Format("({0},{1},{2},{3})", a, r, g, b)
        Dim real = String.Format("({0},{1},{2},{3})", c.A, c.R, c.G, c.B)
        Assert.True(Math.Abs(a - c.A) <= 1 AndAlso Math.Abs(r - c.R) <= 1 AndAlso Math.Abs(g - c.G) <= 1 AndAlso Math.Abs(b - c.B) <= 1, esperado & " <> " & real)
    End Sub

    Private Shared Sub Igual(r As Integer, g As Integer, b As Integer, c As Color)
        Igual(255, r, g, b, c)
    End Sub

    <Fact>
    Public Sub VoltearYGirar()
        Dim img = Lleno(2, 1, Color.Red)
        img.SetPixel(1, 0, Color.Blue)
        Dim h = ef.VoltearHorizontal(img)
        Assert.Same(img, h)
        Igual(0, 0, 255, h.GetPixel(0, 0))
        Igual(255, 0, 0, h.GetPixel(1, 0))

        Dim v = Lleno(1, 2, Color.Red)
        v.SetPixel(0, 1, Color.Blue)
        Igual(0, 0, 255, ef.VoltearVertical(v).GetPixel(0, 0))

        ' Girar 180 grados sobre el centro deja la mitad izquierda roja a la derecha.
        Dim g = Pintar(Lleno(8, 8, Color.Blue), 4, 8, Color.Red)
        Dim girada = ef.Girar(g, 180)
        Assert.NotSame(g, girada)
        Igual(0, 0, 255, girada.GetPixel(1, 4))
        Igual(255, 0, 0, girada.GetPixel(6, 4))
        Igual(255, 0, 0, g.GetPixel(1, 4))
    End Sub

    <Fact>
    Public Sub FiltrosMatriciales()
        ' Centro 200 rodeado de 100: Laplacian1 da 200, HighPass2 satura y LowPass da 160.
        Dim img = Lleno(3, 3, Gris(100))
        img.SetPixel(1, 1, Gris(200))
        Igual(200, 200, 200, ef.Laplacian1(img).GetPixel(1, 1))
        Igual(255, 255, 255, ef.HighPass2(img).GetPixel(1, 1))
        Igual(160, 160, 160, ef.LowPass(img).GetPixel(1, 1))
        ' El marco conserva el color clonado y la entrada no cambia.
        Igual(100, 100, 100, ef.LowPass(img).GetPixel(0, 0))
        Igual(200, 200, 200, img.GetPixel(1, 1))

        ' Laplacian3: centro 120 con vecinos 100 da 160; una zona plana queda negra.
        Dim l3 = Lleno(3, 3, Gris(100))
        l3.SetPixel(1, 1, Gris(120))
        Igual(160, 160, 160, ef.Laplacian3(l3).GetPixel(1, 1))
        Igual(0, 0, 0, ef.Laplacian2(Lleno(3, 3, Gris(100))).GetPixel(1, 1))

        ' Suavizar: una suma de 1000 da 111, escrito en la misma imagen.
        Dim s = Lleno(3, 3, Gris(100))
        s.SetPixel(1, 1, Gris(200))
        Assert.Same(s, ef.Suavizar(s))
        Igual(111, 111, 111, s.GetPixel(1, 1))

        ' Agudizar: rojo 100 con 60 arriba a la izquierda da 120; el pixel siguiente en
        ' diagonal usa el 100 original: 60 + 0.5 * (60 - 100) = 40.
        Dim a = Lleno(4, 4, Color.FromArgb(60, 0, 0))
        a.SetPixel(1, 1, Color.FromArgb(100, 0, 0))
        Igual(120, 0, 0, ef.Agudizar(a).GetPixel(1, 1))
        Igual(40, 0, 0, a.GetPixel(2, 2))

        ' Desenfocar promedia la ventana 5x5, tambien la fila y columna 0.
        Dim d = Lleno(3, 3, Color.White)
        d.SetPixel(0, 0, Color.Black)
        Assert.True(ef.Desenfocar(d).GetPixel(0, 0).R < 255)

        ' Suavizar y Desenfocar leen los colores originales: un punto claro se reparte igual
        ' arriba a la izquierda y abajo a la derecha.
        For Each f In {New Func(Of Bitmap, Bitmap)(AddressOf ef.Suavizar), AddressOf ef.Desenfocar}
            Dim p = Lleno(5, 5, Gris(0))
            p.SetPixel(2, 2, Gris(180))
            Dim r = f(p)
            Assert.Equal(r.GetPixel(1, 1).ToArgb(), r.GetPixel(3, 3).ToArgb())
        Next
    End Sub

    <Fact>
    Public Sub BordesYContornos()
        ' Sobel: fila de arriba 200 y de abajo 50 satura; al reves da 0.
        Dim img = Lleno(3, 3, Gris(120))
        For x = 0 To 2
            img.SetPixel(x, 0, Gris(200))
            img.SetPixel(x, 2, Gris(50))
        Next
        Igual(255, 255, 255, ef.BordesSobel(img).GetPixel(1, 1))
        Igual(0, 0, 0, ef.BordesSobel(ef.VoltearVertical(img.Clone())).GetPixel(1, 1))
        ' Prewitt: fila de arriba 120 y de abajo 80 da 60.
        Dim p = Lleno(3, 3, Gris(100))
        For x = 0 To 2
            p.SetPixel(x, 0, Gris(120))
            p.SetPixel(x, 2, Gris(80))
        Next
        Igual(60, 60, 60, ef.Prewitt(p).GetPixel(1, 1))
        ' DiffX: arriba 200 y abajo 100 da 50; DiffY: izquierda 200 y derecha 100 da 50.
        Dim dx = Lleno(3, 3, Gris(0))
        dx.SetPixel(1, 0, Gris(200))
        dx.SetPixel(1, 2, Gris(100))
        Igual(50, 50, 50, ef.BordesDiffX(dx).GetPixel(1, 1))
        Dim dy = Lleno(3, 3, Gris(0))
        dy.SetPixel(0, 1, Gris(200))
        dy.SetPixel(2, 1, Gris(100))
        Igual(50, 50, 50, ef.BordesDiffY(dy).GetPixel(1, 1))

        ' ContornoBN: negro donde el gris cambia mas que VALOR, blanco donde no.
        Dim bn = Lleno(3, 2, Gris(0))
        bn.SetPixel(2, 0, Gris(200))
        bn.SetPixel(2, 1, Gris(200))
        Dim c = ef.ContornoBN(bn, 50)
        Igual(255, 255, 255, c.GetPixel(1, 1))
        Igual(0, 0, 0, c.GetPixel(2, 1))

        ' ContornoColor: rojo 100 con 70 a la derecha y 60 abajo da 100, negado 155.
        Dim cc = Lleno(2, 2, Color.FromArgb(100, 0, 0))
        cc.SetPixel(1, 0, Color.FromArgb(70, 0, 0))
        cc.SetPixel(0, 1, Color.FromArgb(60, 0, 0))
        Igual(155, 255, 255, ef.ContornoColor(cc).GetPixel(0, 0))

        ' Realce: |200 - 150| + 128 = 178.
        Dim r = Lleno(2, 2, Gris(150))
        r.SetPixel(0, 0, Gris(200))
        Igual(178, 178, 178, ef.Realce(r).GetPixel(0, 0))
    End Sub

    <Fact>
    Public Sub PixelizarYRuido()
        ' Un bloque de 3x2 que suma 607 en rojo da 101.
        Dim img = Lleno(5, 4, Color.FromArgb(100, 0, 0))
        img.SetPixel(2, 1, Color.FromArgb(107, 0, 0))
        Dim p = ef.Pixelizar(img)
        Assert.Same(img, p)
        For Each pt In {New Point(0, 0), New Point(2, 1)}
            Igual(101, 0, 0, p.GetPixel(pt.X, pt.Y))
        Next

        ' Ruido copia en cada pixel el de un vecino cercano, en la misma imagen: solo salen
        ' colores del degradado y las filas 0 a 2 no se tocan.
        Dim r = New Bitmap(12, 12, PixelFormat.Format32bppArgb)
        For y = 0 To 11
            For x = 0 To 11
                r.SetPixel(x, y, Color.FromArgb(x * 20, 0, 0))
            Next
        Next
        Assert.Same(r, ef.Ruido(r))
        Dim cambiados = 0
        For y = 0 To 11
            For x = 0 To 11
                Dim v As Integer = r.GetPixel(x, y).R
                Assert.Equal(0, v Mod 20)
                If y < 3 Then Assert.Equal(x * 20, v)
                If v <> x * 20 Then cambiados += 1
            Next
        Next
        Assert.True(cambiados > 0)
    End Sub

    <Fact>
    Public Sub EscalasDeGris()
        Igual(76, 76, 76, ef.GrisNtscPal(Lleno(2, 2, Color.Red)).GetPixel(1, 1))
        Igual(182, 182, 182, ef.GrisCCIR709(Lleno(2, 2, Color.Lime)).GetPixel(1, 1))
        Igual(85, 85, 85, ef.GrisSimpleAverage(Lleno(2, 2, Color.Red)).GetPixel(1, 1))
        Igual(57, 57, 57, ef.GrisWeightAverage(Lleno(2, 2, Color.Blue)).GetPixel(1, 1))
        Dim total = Lleno(2, 2, Color.Blue)
        Assert.Same(total, ef.GrisTotal(total))
        Igual(28, 28, 28, total.GetPixel(1, 1))
        Igual(100, 100, 255, ef.ColorearGrises(Lleno(2, 2, Gris(100))).GetPixel(1, 1))

        ' BlancoYNegro: 1 bit por pixel, claro a blanco y oscuro a negro.
        Dim bn = Lleno(10, 1, Color.White)
        bn.SetPixel(3, 0, Color.Black)
        Dim r = ef.BlancoYNegro(bn)
        Assert.Equal(PixelFormat.Format1bppIndexed, r.PixelFormat)
        Igual(255, 255, 255, r.GetPixel(0, 0))
        Igual(0, 0, 0, r.GetPixel(3, 0))
        Igual(255, 255, 255, r.GetPixel(9, 0))
        ' Una entrada ya en 32bppPArgb no se convierte y queda desbloqueada para el llamador.
        Dim parg As New Bitmap(2, 1, PixelFormat.Format32bppPArgb)
        ef.BlancoYNegro(parg)
        parg.SetPixel(0, 0, Color.Red)
    End Sub

    <Fact>
    Public Sub MatricesDeColor()
        Dim neg = Lleno(2, 2, Gris(30))
        Igual(225, 225, 225, ef.Negativo(neg).GetPixel(0, 0))
        Igual(30, 30, 30, neg.GetPixel(0, 0))
        Igual(255, 255, 239, ef.Sepia(Lleno(2, 2, Color.White)).GetPixel(0, 0))

        ' CambiarColor cambia solo el rojo puro y opaco.
        Dim cc = Lleno(2, 1, Color.Red)
        cc.SetPixel(1, 0, Color.FromArgb(254, 0, 0))
        ef.CambiarColor(cc)
        Assert.Equal(Color.Blue.ToArgb(), cc.GetPixel(0, 0).ToArgb())
        Assert.Equal(Color.FromArgb(254, 0, 0).ToArgb(), cc.GetPixel(1, 0).ToArgb())

        Igual(255, 20, 30, ef.TraslacionDeColor(Lleno(2, 2, Color.FromArgb(10, 20, 30))).GetPixel(0, 0))
        Igual(100, 0, 200, ef.RecorteDeColor(Lleno(2, 2, Color.FromArgb(0, 0, 200))).GetPixel(0, 0))
        Igual(150, 59, 32, ef.Luminosidad(Lleno(2, 2, Gris(50))).GetPixel(0, 0))
        Igual(255, 255, 165, ef.Luminosidad(Lleno(2, 2, Color.White)).GetPixel(0, 0))

        ' RotacionDeColor con 0 grados deja igual un color sin azul.
        Igual(10, 100, 0, ef.RotacionDeColor(Lleno(2, 2, Color.FromArgb(10, 100, 0)), 0).GetPixel(0, 0))

        ' Noche fija el rojo a 55 en una imagen de 24 bits de ancho 5 y en una de 32 bits.
        For Each pf In {PixelFormat.Format24bppRgb, PixelFormat.Format32bppArgb}
            Dim noche = Pintar(New Bitmap(5, 2, pf), 5, 2, Color.FromArgb(200, 10, 20))
            ef.Noche(noche)
            Igual(55, 10, 20, noche.GetPixel(1, 0))
            Igual(55, 10, 20, noche.GetPixel(4, 1))
        Next
    End Sub

    <Fact>
    Public Sub BrilloContrasteGammaSaturacion()
        Igual(151, 61, 51, ef.Brillo(Lleno(2, 2, Color.FromArgb(100, 10, 0)), 20).GetPixel(0, 0))
        Igual(49, 9, 0, ef.Brillo(Lleno(2, 2, Color.FromArgb(100, 60, 51)), -20).GetPixel(0, 0))
        ' Contraste 10: 0 va a 76 y 255 a 178.
        Dim c = Lleno(2, 1, Color.Black)
        c.SetPixel(1, 0, Color.White)
        Dim rc = ef.Contraste(c, 10)
        Igual(76, 76, 76, rc.GetPixel(0, 0))
        Igual(178, 178, 178, rc.GetPixel(1, 0))
        ' Gamma 100 y saturacion 100 son la identidad; saturacion 0 da un gris.
        Igual(10, 100, 200, ef.CorreccionGamma(Lleno(2, 2, Color.FromArgb(10, 100, 200)), 100).GetPixel(0, 0))
        Igual(10, 100, 200, ef.Saturacion(Lleno(2, 2, Color.FromArgb(10, 100, 200)), 100).GetPixel(0, 0))
        Dim s = ef.Saturacion(Lleno(2, 2, Color.FromArgb(10, 100, 200)), 0).GetPixel(0, 0)
        Assert.True(s.R = s.G AndAlso s.G = s.B)
        Igual(128, 128, 128, ef.Saturacion(Lleno(2, 2, Gris(128)), 0).GetPixel(0, 0))
        ' Oscuridad es la matriz de Brillo.
        Igual(49, 9, 0, ef.Oscuridad(Lleno(2, 2, Color.FromArgb(100, 60, 51)), -20).GetPixel(0, 0))
    End Sub

    <Fact>
    Public Sub OpacidadYReflejo()
        ' Reflejo: fila 0 de 2 tiene alfa 255, la fila 1 tiene 128; 200 * 128 / 255 = 100.
        Dim img = Lleno(1, 2, Color.FromArgb(200, 10, 20, 30))
        Dim r = ef.Reflejo(img, 0)
        Igual(200, 10, 20, 30, r.GetPixel(0, 0))
        Igual(100, 10, 20, 30, r.GetPixel(0, 1))
        Assert.Equal(0, ef.Reflejo(img, 255).GetPixel(0, 0).A)

        Dim o = Lleno(2, 1, Color.FromArgb(255, 10, 20, 30))
        o.SetPixel(1, 0, Color.FromArgb(128, 10, 20, 30))
        Dim ro = ef.Opacidad(o)
        Assert.Equal(40, ro.GetPixel(0, 0).A)
        Assert.Equal(20, ro.GetPixel(1, 0).A)

        Dim t = Lleno(2, 1, Color.FromArgb(255, 10, 20, 30))
        t.SetPixel(1, 0, Color.FromArgb(0, 0, 0, 0))
        ef.Translucido(t)
        Assert.Equal(255, t.GetPixel(0, 0).A)
        Assert.InRange(CInt(t.GetPixel(1, 0).A), 101, 103)
    End Sub

    <Fact>
    Public Sub EfectosGeometricos()
        ' Sesgar: con -10 la esquina superior izquierda pasa a (10, 0) y deja ver la copia.
        Dim img = Lleno(40, 40, Color.Red)
        img.SetPixel(0, 0, Color.Blue)
        Dim s = ef.Sesgar(img)
        Igual(0, 0, 255, s.GetPixel(0, 0))
        Igual(255, 0, 0, s.GetPixel(20, 20))
        ' Skewing: las filas 0 a 49 pasan a la banda de y = 90 a 95; fuera del paralelogramo queda la copia.
        Dim sk = ef.Skewing(Pintar(Lleno(200, 200, Color.Red), 200, 50, Color.Blue))
        Igual(0, 0, 255, sk.GetPixel(130, 92))
        Igual(0, 0, 255, sk.GetPixel(10, 10))
        Igual(100, 0, 200, ef.Shear(Lleno(2, 2, Color.FromArgb(0, 0, 200))).GetPixel(1, 1))
        ' EscalarDibujo lleva la imagen a 400x300: la columna x sale de la columna x / 10.
        Dim esc = Lleno(40, 30, Color.Red)
        For y = 0 To 29
            esc.SetPixel(20, y, Color.Blue)
        Next
        Dim e = ef.EscalarDibujo(esc)
        Assert.Equal(New Size(400, 300), e.Size)
        Igual(255, 0, 0, e.GetPixel(199, 150))
        Igual(0, 0, 255, e.GetPixel(200, 150))
        Igual(0, 0, 255, e.GetPixel(209, 299))
        Igual(255, 0, 0, e.GetPixel(210, 0))
    End Sub

    <Fact>
    Public Sub InvertirColoresDaElNegativo()
        Dim img = Lleno(2, 1, Gris(30))
        img.SetPixel(1, 0, Color.FromArgb(10, 100, 250))
        Dim r = ef.InvertirColores(img)
        Assert.NotSame(img, r)
        Dim n = ef.Negativo(img)
        For x = 0 To 1
            Assert.Equal(n.GetPixel(x, 0).ToArgb(), r.GetPixel(x, 0).ToArgb())
        Next
        Igual(225, 225, 225, r.GetPixel(0, 0))
        Igual(30, 30, 30, img.GetPixel(0, 0))
    End Sub

    <Fact>
    Public Sub ValoresAlfaEnGrisOpaco()
        Dim img = Lleno(3, 1, Color.FromArgb(255, 10, 20, 30))
        img.SetPixel(1, 0, Color.FromArgb(128, 10, 20, 30))
        img.SetPixel(2, 0, Color.FromArgb(0, 10, 20, 30))
        Dim r = ef.ValoresAlfa(img)
        Assert.NotSame(img, r)
        Igual(255, 255, 255, 255, r.GetPixel(0, 0))
        Igual(255, 128, 128, 128, r.GetPixel(1, 0))
        Igual(255, 0, 0, 0, r.GetPixel(2, 0))
    End Sub

    <Fact>
    Public Sub AguaDesplazaCadaFilaSegunElSeno()
        ' Columna azul en x = 10: la fila 0 no se mueve, la 7 va 5 a la derecha y la 22, 5 a
        ' la izquierda; el borde se repite y la entrada queda igual.
        Dim img = Lleno(21, 30, Color.Red)
        For y = 0 To 29
            img.SetPixel(10, y, Color.Blue)
            img.SetPixel(0, y, Color.Lime)
        Next
        Dim r = ef.Agua(img)
        Assert.NotSame(img, r)
        Igual(0, 0, 255, r.GetPixel(10, 0))
        Igual(0, 0, 255, r.GetPixel(15, 7))
        Igual(255, 0, 0, r.GetPixel(10, 7))
        Igual(0, 0, 255, r.GetPixel(5, 22))
        Igual(0, 255, 0, r.GetPixel(4, 7))
        Igual(0, 0, 255, img.GetPixel(10, 7))
        Igual(255, 0, 0, img.GetPixel(15, 7))
    End Sub

    <Fact>
    Public Sub EspaciosDeColorDeRgbAYuv()
        ' Y en rojo, U + 128 en verde, V + 128 en azul; la entrada no cambia.
        Dim img = Lleno(4, 1, Color.White)
        img.SetPixel(1, 0, Color.Red)
        img.SetPixel(2, 0, Color.Lime)
        img.SetPixel(3, 0, Gris(100))
        Dim r = ef.EspaciosDeColor(img)
        Assert.NotSame(img, r)
        Igual(255, 128, 128, r.GetPixel(0, 0))
        Igual(76, 84, 255, r.GetPixel(1, 0))
        Igual(150, 43, 21, r.GetPixel(2, 0))
        Igual(100, 128, 128, r.GetPixel(3, 0))
        Igual(255, 0, 0, img.GetPixel(1, 0))
    End Sub
End Class
