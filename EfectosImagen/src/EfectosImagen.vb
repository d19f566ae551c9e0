' Applies image effects to System.Drawing bitmaps: flips and rotation, 3 x 3 convolution filters,
' blurs, outlines, grey and tint conversions, brightness, contrast, saturation and opacity
' changes, and a few geometric distortions. Every function takes a Bitmap and returns a Bitmap.
' None calls another except InvertirColores, which calls Negativo, so they can be used in any
' order. Most work in one of three ways: pixel loops with GetPixel and SetPixel, a 5 x 5
' ColorMatrix applied by drawing through ImageAttributes, or raw bytes through LockBits and
' Marshal. Some return a new bitmap and leave the argument untouched, while others overwrite the
' argument and return it, so a caller who needs the original must pass a copy.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D

''' <summary>
''' Declares no fields, so an instance carries no state and each result depends only on the
''' arguments of that call, plus the Rnd sequence in Ruido.
''' </summary>
Public Class EfectosImagen

#Region "Voltear y Girar"

    ''' <summary>
    ''' Flips left to right in place through RotateFlip, so pixel (x, y) ends at (Width - 1 - x, y).
    ''' The caller's bitmap is changed and the same instance is returned.
    ''' </summary>
    Function VoltearHorizontal(ByVal Imagen As Bitmap) As Bitmap
        Imagen.RotateFlip(RotateFlipType.RotateNoneFlipX)
        Return Imagen
    End Function

    ''' <summary>
    ''' Flips top to bottom in place in the same way, moving pixel (x, y) to (x, Height - 1 - y) in
    ''' the caller's bitmap, which is also the return value.
    ''' </summary>
    Function VoltearVertical(ByVal Imagen As Bitmap) As Bitmap
        Imagen.RotateFlip(RotateFlipType.RotateNoneFlipY)
        Return Imagen
    End Function

    ''' <summary>
    ''' Rotates by Angulo degrees around the image centre into a copy of the same size, and only
    ''' reads the input. Positive angles turn clockwise because the y axis points down.
    ''' </summary>
    Function Girar(ByVal Imagen As Bitmap, ByVal Angulo As Integer) As Bitmap
        ' The copy starts as the unrotated image, so corners the rotated picture leaves uncovered
        ' still show the original rather than transparency. Parts rotated past the edges are cut
        ' off.
        Dim nuevaBitmap As New Bitmap(Imagen)
        Dim g As Graphics = Graphics.FromImage(nuevaBitmap)
        g.RotateTransform(Angulo)
        ' With MatrixOrder.Append the translation runs after the rotation: a point is first turned
        ' about the origin, then moved to the bitmap centre. Drawing at minus half the size puts
        ' the image's own centre on the origin, so the rotation pivots on it. For 200 x 100 the
        ' image is drawn from (-100, -50) and its centre lands at (100, 50). \ truncates toward
        ' zero, so a width of 101 gives 50 and -50.
        g.TranslateTransform(Imagen.Width \ 2, Imagen.Height \ 2, MatrixOrder.Append)
        g.DrawImage(Imagen, (-Imagen.Width) \ 2, (-Imagen.Height) \ 2)
        ' Disposing the Graphics only releases the drawing surface, and nuevaBitmap stays valid
        ' for the caller.
        g.Dispose()
        Return nuevaBitmap
    End Function

#End Region

#Region "Efectos Matriciales"

    ''' <summary>
    ''' Blurs with a 3 x 3 kernel whose weights add up to 1 (0.6 in the centre, 0.05 for each of the
    ''' eight neighbours), so flat areas keep their colour: a flat grey of 100 gives 8 * 5 + 60 =
    ''' 100. It reads from the input and writes to a clone, so the input is not changed.
    ''' </summary>
    Function LowPass(ByVal Imagen As Bitmap) As Bitmap
        ' Clone returns Object, which is converted to Bitmap implicitly here. Every output pixel
        ' is computed from Imagen, never from Dest, so pixels that are already filtered are not
        ' read back.
        Dim Dest As Bitmap = Imagen.Clone
        Dim matriz(,) As Single = {{0.05, 0.05, 0.05}, {0.05, 0.6, 0.05}, {0.05, 0.05, 0.05}}
        Dim rojo, verde, azul As Integer
        Dim alto As Integer
        Dim i, j, k, L, dimX, dimY, x, y As Integer

        rojo = 0
        verde = 0
        azul = 0
        ' dimY and dimX are the kernel's half size, 2 \ 2 = 1 for a 3 x 3 matrix. They keep every
        ' window inside the image, so the outer one-pixel frame is never visited and keeps the
        ' colours of the clone.
        dimY = matriz.GetUpperBound(0) \ 2
        dimX = matriz.GetUpperBound(1) \ 2

        For y = dimY To Dest.Height - 1 - dimY
            For x = dimX To Dest.Width - 1 - dimX
                ' rojo, verde and azul stay 0, so the sums of each pixel start from zero.
                i = rojo : j = verde : k = azul
                For L = 0 To matriz.GetUpperBound(0)
                    For alto = 0 To matriz.GetUpperBound(1)
                        ' The first index of matriz, alto, is the column offset and the second, L,
                        ' is the row offset, so each inner array of the literal lists one column
                        ' of the window from top to bottom. For a symmetric kernel like this one
                        ' the order makes no difference.
                        Dim b As Color = Imagen.GetPixel(x + alto - dimX, y + L - dimY)
                        ' i, j and k are Integers, so each weighted term is added as a Single and
                        ' the sum is rounded back to Integer at every step, not only at the end.
                        i += b.R * matriz(alto, L)
                        j += b.G * matriz(alto, L)
                        k += b.B * matriz(alto, L)
                    Next
                Next

                ' Results are clamped to 0-255 because FromArgb throws for a component outside
                ' that range. Alpha is set to 255, so translucent input becomes opaque.
                If i < 0 Then i = 0
                If i > 255 Then i = 255
                If j < 0 Then j = 0
                If j > 255 Then j = 255
                If k < 0 Then k = 0
                If k > 255 Then k = 255

                Dest.SetPixel(x, y, Color.FromArgb(255, i, j, k))
            Next
        Next
        Return Dest
    End Function

    ''' <summary>
    ''' Replaces each inner pixel with the rounded mean of its 3 x 3 neighbourhood, channel by
    ''' channel. Unlike LowPass it writes into the caller's bitmap and returns it.
    ''' </summary>
    Function Suavizar(ByVal Imagen As Bitmap) As Bitmap
        Dim rojo, verde, azul As Integer
        Dim colorAnterior, colorActual, siguienteColor As Color
        Dim y, x As Integer
        ' PX_X and PX_Y are one-pixel margins. The loops run from 1 to Width - 2 and Height - 2,
        ' so every neighbour read at x +/- 1 and y +/- 1 stays inside the image, and the frame
        ' keeps its colours.
        Dim PX_X As Integer = 1
        Dim PX_Y As Integer = 1
        Dim desde_Y, hasta_Y, desde_X, hasta_X As Integer
        ' Imagen now names a copy that is only read, and the results go to the caller's
        ' bitmap, so every mean is taken from the original colours.
        Dim Destino As Bitmap = Imagen
        Imagen = Imagen.Clone

        desde_Y = PX_Y
        hasta_Y = Imagen.Height - PX_Y - 1
        desde_X = PX_X
        hasta_X = Imagen.Width - PX_X - 1

        For y = desde_Y To hasta_Y
            For x = desde_X To hasta_X
                colorAnterior = Imagen.GetPixel(x - 1, y - 1) 'Podemos sacar el color acumulando el RGB 
                colorActual = Imagen.GetPixel(x - 1, y) 'en una variable de tipo color, o sea, calcular la
                siguienteColor = Imagen.GetPixel(x - 1, y + 1) 'media de todos los R,G,B que conozcamos...

                ' CInt turns the first Byte into an Integer so the whole sum is done in Integer.
                ' Three Bytes added as Bytes would overflow as soon as they passed 255.
                rojo = (CInt(colorAnterior.R) + colorActual.R + siguienteColor.R)

                colorAnterior = Imagen.GetPixel(x, y - 1)
                colorActual = Imagen.GetPixel(x, y)
                siguienteColor = Imagen.GetPixel(x, y + 1)

                rojo += CInt(colorAnterior.R) + colorActual.R + siguienteColor.R


                colorAnterior = Imagen.GetPixel(x + 1, y - 1)
                colorActual = Imagen.GetPixel(x + 1, y)
                siguienteColor = Imagen.GetPixel(x + 1, y + 1)

                rojo += CInt(colorAnterior.R) + colorActual.R + siguienteColor.R

                'Sacar la media de cada color
                rojo = rojo / 9


                ' The green sum reads the nine pixels again instead of reusing the reds. rojo
                ' already holds its mean, because the Double from / was rounded when it was
                ' stored: a sum of 905 gives 100.56, which is kept as 101.
                colorAnterior = Imagen.GetPixel(x - 1, y - 1)
                verde = colorAnterior.G
                colorActual = Imagen.GetPixel(x - 1, y)
                verde += colorActual.G
                siguienteColor = Imagen.GetPixel(x - 1, y + 1)
                verde += siguienteColor.G

                colorAnterior = Imagen.GetPixel(x, y - 1)
                verde += colorAnterior.G
                colorActual = Imagen.GetPixel(x, y)
                verde += colorActual.G
                siguienteColor = Imagen.GetPixel(x, y + 1)
                verde += siguienteColor.G

                colorAnterior = Imagen.GetPixel(x + 1, y - 1)
                verde += colorAnterior.G
                colorActual = Imagen.GetPixel(x + 1, y)
                verde += colorActual.G
                siguienteColor = Imagen.GetPixel(x + 1, y + 1)
                verde += siguienteColor.G

                'Sacar la media de cada Color
                verde = verde / 9


                colorAnterior = Imagen.GetPixel(x - 1, y - 1)
                azul = colorAnterior.B
                colorActual = Imagen.GetPixel(x - 1, y)
                azul += colorActual.B
                siguienteColor = Imagen.GetPixel(x - 1, y + 1)
                azul += siguienteColor.B

                colorAnterior = Imagen.GetPixel(x, y - 1)
                azul += colorAnterior.B
                colorActual = Imagen.GetPixel(x, y)
                azul += colorActual.B
                siguienteColor = Imagen.GetPixel(x, y + 1)
                azul += siguienteColor.B

                colorAnterior = Imagen.GetPixel(x + 1, y - 1)
                azul += colorAnterior.B
                colorActual = Imagen.GetPixel(x + 1, y)
                azul += colorActual.B
                siguienteColor = Imagen.GetPixel(x + 1, y + 1)
                azul += siguienteColor.B

                'Sacar la media de cada Color
                azul = azul / 9

                rojo = Math.Min(Math.Max(rojo, 0), 255)
                verde = Math.Min(Math.Max(verde, 0), 255)
                azul = Math.Min(Math.Max(azul, 0), 255)

                ' FromArgb with three arguments makes the pixel fully opaque, so any alpha in the
                ' input is dropped inside the smoothed area.
                Destino.SetPixel(x, y, Color.FromArgb(rojo, verde, azul))
            Next
        Next

        Return Destino
    End Function

    ''' <summary>
    ''' Box blur over a 5 x 5 window that, unlike the 3 x 3 filters, also covers the border. Near
    ''' the edges only the pixels inside the image are averaged, so a corner pixel uses 3 x 3 = 9
    ''' pixels and a pixel in the middle of an edge uses 15. Alpha is averaged too, and the result
    ''' is written into the caller's bitmap.
    ''' </summary>
    Function Desenfocar(ByVal Imagen As Bitmap) As Bitmap

        Dim x As Integer
        Dim y As Integer
        Dim z As Integer
        Dim w As Integer
        ' m sets the window size. CInt(5 / 2) is CInt(2.5), which rounds half to even to 2, so the
        ' window runs from x - 2 to x + 2.
        Dim m As Size = New Size(5, 5)
        ' The windows are read from an untouched copy, so pixels already blurred are not
        ' averaged again.
        Dim Origen As Bitmap = Imagen.Clone

        For x = 0 To Imagen.Width - 1
            For y = 0 To Imagen.Height - 1
                ' A new list for each pixel collects the window colours that fall inside the
                ' image. It always holds at least the pixel itself, so the divisions below never
                ' see a count of zero.
                Dim colores As New ArrayList()
                For z = x - CInt(m.Width / 2) To x + CInt(m.Width / 2)
                    For w = y - CInt(m.Height / 2) To y + CInt(m.Height / 2)
                        If ((z >= 0 And z < Imagen.PhysicalDimension.Width) And (w >= 0 And w < Imagen.PhysicalDimension.Height)) Then
                            colores.Add(Origen.GetPixel(z, w))
                        End If
                    Next
                Next
                Dim _Rojo As Integer = 0
                Dim _Verde As Integer = 0
                Dim _Azul As Integer = 0
                Dim _Alpha As Integer = 0
                Dim c As Color
                For Each c In colores
                    _Alpha += c.A
                    _Rojo += c.R
                    _Verde += c.G
                    _Azul += c.B
                Next
                ' The / divisions give Doubles that are rounded to Integers as FromArgb receives
                ' them. A mean of values from 0 to 255 stays inside that range.
                Imagen.SetPixel(x, y, Color.FromArgb(_Alpha / colores.Count, _Rojo / colores.Count, _Verde / colores.Count, _Azul / colores.Count))
            Next
        Next

        Return Imagen

    End Function

    ''' <summary>
    ''' Sharpens by pushing each channel away from its upper-left neighbour: new = v + f * (v -
    ''' neighbour), with f = 0.5 for red and blue and 0.7 for green. Red 100 next to 60 gives 100 +
    ''' 0.5 * 40 = 120, and 60 next to 100 gives 40. Values are clamped to 0-255, and the caller's
    ''' bitmap is updated and returned.
    ''' </summary>
    Function Agudizar(ByVal Imagen As Bitmap) As Bitmap
        Dim rojo, verde, azul As Integer
        Dim y, x As Integer
        Dim PX_X, PX_Y As Integer
        PX_X = 1
        PX_Y = 1            'cambiar 1 por 3 para el rango
        ' Pixels are read from an untouched copy and written to Imagen, so the upper-left
        ' neighbour still holds its original colour.
        Dim Origen As Bitmap = Imagen.Clone

        With Origen
            ' The row loop takes its margin from PX_X and the column loop from PX_Y. Both are 1,
            ' so the first row and column, which have no upper-left neighbour, and the last row
            ' and column are left as they were.
            For y = PX_X To .Height - PX_X - 1
                For x = PX_Y To .Width - PX_Y - 1
                    ' CInt makes the subtraction an Integer, so a darker pixel gives a negative
                    ' difference that Byte arithmetic could not hold. The Double result is rounded
                    ' when it is stored in rojo.
                    rojo = .GetPixel(x, y).R + 0.5 * (CInt(.GetPixel(x, y).R) - .GetPixel(x - PX_X, y - PX_Y).R)
                    verde = .GetPixel(x, y).G + 0.7 * (CInt(.GetPixel(x, y).G) - .GetPixel(x - PX_X, y - PX_Y).G)
                    azul = .GetPixel(x, y).B + 0.5 * (CInt(.GetPixel(x, y).B) - .GetPixel(x - PX_X, y - PX_Y).B)
                    rojo = Math.Min(Math.Max(rojo, 0), 255)
                    verde = Math.Min(Math.Max(verde, 0), 255)
                    azul = Math.Min(Math.Max(azul, 0), 255)
                    Imagen.SetPixel(x, y, Color.FromArgb(rojo, verde, azul))
                Next
            Next
        End With

        Return Imagen
    End Function

    ''' <summary>
    ''' Sharpens with a cross-shaped kernel: 5 * centre minus the four direct neighbours. The
    ''' weights add up to 1, so flat areas are unchanged, while a centre of 120 among neighbours of
    ''' 100 gives 600 - 400 = 200. Bounds, clamping and opacity work as in LowPass, and the input is
    ''' only read.
    ''' </summary>
    Function HighPass1(ByVal Imagen As Bitmap) As Bitmap
        Dim Dest As Bitmap = Imagen.Clone
        Dim matriz(,) As Single = {{0, -1, 0}, {-1, 5, -1}, {0, -1, 0}}
        Dim rojo, verde, azul As Integer
        Dim alto As Integer
        Dim i, j, k, L, dimX, dimY, x, y As Integer

        rojo = 0
        verde = 0
        azul = 0
        dimY = matriz.GetUpperBound(0) \ 2
        dimX = matriz.GetUpperBound(1) \ 2

        For y = dimY To Dest.Height - 1 - dimY
            For x = dimX To Dest.Width - 1 - dimX
                i = rojo : j = verde : k = azul
                For L = 0 To matriz.GetUpperBound(0)
                    For alto = 0 To matriz.GetUpperBound(1)
                        Dim b As Color = Imagen.GetPixel(x + alto - dimX, y + L - dimY)
                        i += b.R * matriz(alto, L)
                        j += b.G * matriz(alto, L)
                        k += b.B * matriz(alto, L)
                    Next
                Next

                If i < 0 Then i = 0
                If i > 255 Then i = 255
                If j < 0 Then j = 0
                If j > 255 Then j = 255
                If k < 0 Then k = 0
                If k > 255 Then k = 255

                Dest.SetPixel(x, y, Color.FromArgb(255, i, j, k))
            Next
        Next

        Return Dest
    End Function

    ''' <summary>
    ''' Stronger sharpening: 9 * centre minus all eight neighbours, still adding up to 1. A centre
    ''' of 120 among neighbours of 100 gives 1080 - 800 = 280, clamped to 255, while a flat area
    ''' keeps its value.
    ''' </summary>
    Function HighPass2(ByVal Imagen As Bitmap) As Bitmap
        Dim Dest As Bitmap = Imagen.Clone
        Dim matriz(,) As Single = {{-1, -1, -1}, {-1, 9, -1}, {-1, -1, -1}}
        Dim rojo, verde, azul As Integer
        Dim alto As Integer
        Dim i, j, k, L, dimX, dimY, x, y As Integer

        rojo = 0
        verde = 0
        azul = 0
        dimY = matriz.GetUpperBound(0) \ 2
        dimX = matriz.GetUpperBound(1) \ 2

        For y = dimY To Dest.Height - 1 - dimY
            For x = dimX To Dest.Width - 1 - dimX
                i = rojo : j = verde : k = azul
                For L = 0 To matriz.GetUpperBound(0)
                    For alto = 0 To matriz.GetUpperBound(1)
                        Dim b As Color = Imagen.GetPixel(x + alto - dimX, y + L - dimY)
                        i += b.R * matriz(alto, L)
                        j += b.G * matriz(alto, L)
                        k += b.B * matriz(alto, L)
                    Next
                Next

                If i < 0 Then i = 0
                If i > 255 Then i = 255
                If j < 0 Then j = 0
                If j > 255 Then j = 255
                If k < 0 Then k = 0
                If k > 255 Then k = 255

                Dest.SetPixel(x, y, Color.FromArgb(255, i, j, k))
            Next
        Next

        Return Dest
    End Function

    ''' <summary>
    ''' Pixelates the caller's bitmap in place by filling each block 3 pixels wide and 2 tall with
    ''' its opaque mean colour. Blocks on the right and bottom edges are shortened to fit.
    ''' </summary>
    Function Pixelizar(ByVal Imagen As Bitmap) As Bitmap
        'http://www.codeproject.com/KB/GDI-plus/Image_Processing_Lab.aspx?fid=205024&select=1944978

        Dim x0 As Integer = 0
        Dim y0 As Integer = 0
        Dim width As Integer = Imagen.Width
        Dim height As Integer = Imagen.Height

        ' create graphics object for alpha blending
        Dim grBuffer As Graphics = Graphics.FromImage(Imagen)

        ' calculate block size for the filter
        Dim blockWidth As Integer = 3 * (x0 \ 3)
        ' With x0 and y0 at 0 both origins are 0. The multiples of 3 and 2 line the blocks up with
        ' the grid that the Step 3 and Step 2 loops walk.
        Dim blockHeight As Integer = 2 * (y0 \ 2)

        Dim x As Integer
        Dim y As Integer

        ' The outer limit x0 + width is read once, before x0 and width are reused inside, so it
        ' stays at the image width. The inner limit is read again each time the inner loop starts,
        ' after the previous column has changed y0 and height, and the clipping keeps that sum at
        ' the image height. With a height of 7, y runs 0, 2, 4, 6, the last block is cut to height
        ' 1, and the next limit is 6 + 1 = 7.
        For x = blockWidth To x0 + width Step 3
            For y = blockHeight To y0 + height Step 2
                x0 = x
                y0 = y

                width = 3
                height = 2

                If (x0 < 0) Then
                    x0 = 0
                End If
                ' Blocks that reach the right or bottom edge are shortened. With a width of 10
                ' and x0 = 8, width becomes 2, and a block shortened to 0 or less is skipped.
                If (x0 + width >= Imagen.Width) Then
                    width = Imagen.Width - x0
                End If

                If (width > 0) Then
                    If (y0 < 0) Then
                        y0 = 0
                    End If
                    If (y0 + height >= Imagen.Height) Then
                        height = Imagen.Height - y0
                    End If

                    If (height > 0) Then
                        ' get mean value for the block
                        Dim r As Integer = 0
                        Dim g As Integer = 0
                        Dim b As Integer = 0

                        For i As Integer = 0 To height - 1
                            For j As Integer = 0 To width - 1
                                Dim pixel As Color = Imagen.GetPixel(x0 + j, y0 + i)

                                r += pixel.R
                                g += pixel.G
                                b += pixel.B
                            Next
                        Next

                        ' \ is integer division, so means are truncated: a block summing to 605
                        ' over 6 pixels gives 100.
                        r \= width * height
                        g \= width * height
                        b \= width * height

                        If r > 255 Then r = 255
                        If g > 255 Then g = 255
                        If b > 255 Then b = 255

                        ' fill
                        Dim fillBrush As New SolidBrush(System.Drawing.Color.FromArgb(255, r, g, b))
                        grBuffer.FillRectangle(fillBrush, x0, y0, width, height)
                        fillBrush.Dispose()
                    End If
                End If
            Next
        Next

        grBuffer.Dispose()
        Return Imagen
    End Function

    ''' <summary>
    ''' Scatters pixels: each pixel from (3, 3) to (Width - 3, Height - 3) takes the colour of a
    ''' random pixel up to 2 steps away in each direction. It works in place, so a pixel may copy a
    ''' neighbour above or to the left that was already replaced. Written pixels are opaque.
    ''' </summary>
    Function Ruido(ByVal Imagen As Bitmap) As Bitmap
        'with this filter we will take for each pixel "source" a random pixel from it's surrounding "dest"
        Dim _AD As Integer
        Dim _AI As Integer
        Dim _R%, _G%, _B%
        Dim x%, y%

        For y = 3 To Imagen.Height - 3
            For x = 3 To Imagen.Width - 3
                ' Rnd() is in [0, 1), so Rnd() * 4 - 2 is in [-2, 2), and storing it in an Integer
                ' rounds half to even: 0.1 gives -1.6, stored as -2, and 0.95 gives 1.8, stored as
                ' 2. Offsets are therefore -2 to 2, and the margin of 3 keeps x + 2 at or below
                ' Width - 1.
                _AD = Rnd() * 4 - 2
                _AI = Rnd() * 4 - 2
                _R = Imagen.GetPixel(x + _AD, y + _AI).R
                _G = Imagen.GetPixel(x + _AD, y + _AI).G
                _B = Imagen.GetPixel(x + _AD, y + _AI).B
                Imagen.SetPixel(x, y, Color.FromArgb(_R, _G, _B))
            Next
        Next

        Return Imagen
    End Function

    ''' <summary>
    ''' Edge detection with a Sobel kernel. Because matriz is read as matriz(column, row), the
    ''' literal gives weights 1, 2, 1 on the row above and -1, -2, -1 on the row below. The result
    ''' is the weighted top row minus the bottom row: bright above dark gives a light edge, dark
    ''' above bright is clamped to 0, and flat areas give black.
    ''' </summary>
    Function BordesSobel(ByVal Imagen As Bitmap) As Bitmap
        Dim Dest As Bitmap = Imagen.Clone
        Dim matriz(,) As Single = {{1, 0, -1}, {2, 0, -2}, {1, 0, -1}}
        Dim rojo, verde, azul As Integer
        Dim alto As Integer
        Dim i, j, k, L, dimX, dimY, x, y As Integer

        rojo = 0
        verde = 0
        azul = 0
        dimY = matriz.GetUpperBound(0) \ 2
        dimX = matriz.GetUpperBound(1) \ 2

        For y = dimY To Dest.Height - 1 - dimY
            For x = dimX To Dest.Width - 1 - dimX
                i = rojo : j = verde : k = azul
                For L = 0 To matriz.GetUpperBound(0)
                    For alto = 0 To matriz.GetUpperBound(1)
                        Dim b As Color = Imagen.GetPixel(x + alto - dimX, y + L - dimY)
                        i += b.R * matriz(alto, L)
                        j += b.G * matriz(alto, L)
                        k += b.B * matriz(alto, L)
                    Next
                Next

                If i < 0 Then i = 0
                If i > 255 Then i = 255
                If j < 0 Then j = 0
                If j > 255 Then j = 255
                If k < 0 Then k = 0
                If k > 255 Then k = 255

                Dest.SetPixel(x, y, Color.FromArgb(255, i, j, k))
            Next
        Next

        Return Dest
    End Function

    ''' <summary>
    ''' Only the pixels straight above and below are weighted, by 0.5 and -0.5 (matriz(1, 0) and
    ''' matriz(1, 2)). The output is half the upper pixel minus half the lower one: 200 above 100
    ''' gives 50, and the reverse is clamped to 0.
    ''' </summary>
    Function BordesDiffX(ByVal Imagen As Bitmap) As Bitmap
        Dim Dest As Bitmap = Imagen.Clone
        Dim matriz(,) As Single = {{0, 0, 0}, {0.5, 0, -0.5}, {0, 0, 0}}
        Dim rojo, verde, azul As Integer
        Dim alto As Integer
        Dim i, j, k, L, dimX, dimY, x, y As Integer

        rojo = 0
        verde = 0
        azul = 0
        dimY = matriz.GetUpperBound(0) \ 2
        dimX = matriz.GetUpperBound(1) \ 2

        For y = dimY To Dest.Height - 1 - dimY
            For x = dimX To Dest.Width - 1 - dimX
                i = rojo : j = verde : k = azul
                For L = 0 To matriz.GetUpperBound(0)
                    For alto = 0 To matriz.GetUpperBound(1)
                        Dim b As Color = Imagen.GetPixel(x + alto - dimX, y + L - dimY)
                        i += b.R * matriz(alto, L)
                        j += b.G * matriz(alto, L)
                        k += b.B * matriz(alto, L)
                    Next
                Next

                If i < 0 Then i = 0
                If i > 255 Then i = 255
                If j < 0 Then j = 0
                If j > 255 Then j = 255
                If k < 0 Then k = 0
                If k > 255 Then k = 255

                Dest.SetPixel(x, y, Color.FromArgb(255, i, j, k))
            Next
        Next

        Return Dest
    End Function

    ''' <summary>
    ''' Weights of 0.5 on the left neighbour and -0.5 on the right one (matriz(0, 1) and matriz(2,
    ''' 1)) give half of left minus right. 200 to the left of 100 gives 50, and a brighter right
    ''' side gives 0.
    ''' </summary>
    Function BordesDiffY(ByVal Imagen As Bitmap) As Bitmap
        Dim Dest As Bitmap = Imagen.Clone
        Dim matriz(,) As Single = {{0, 0.5, 0}, {0, 0, 0}, {0, -0.5, 0}}
        Dim rojo, verde, azul As Integer
        Dim alto As Integer
        Dim i, j, k, L, dimX, dimY, x, y As Integer

        rojo = 0
        verde = 0
        azul = 0
        dimY = matriz.GetUpperBound(0) \ 2
        dimX = matriz.GetUpperBound(1) \ 2

        For y = dimY To Dest.Height - 1 - dimY
            For x = dimX To Dest.Width - 1 - dimX
                i = rojo : j = verde : k = azul
                For L = 0 To matriz.GetUpperBound(0)
                    For alto = 0 To matriz.GetUpperBound(1)
                        Dim b As Color = Imagen.GetPixel(x + alto - dimX, y + L - dimY)
                        i += b.R * matriz(alto, L)
                        j += b.G * matriz(alto, L)
                        k += b.B * matriz(alto, L)
                    Next
                Next

                If i < 0 Then i = 0
                If i > 255 Then i = 255
                If j < 0 Then j = 0
                If j > 255 Then j = 255
                If k < 0 Then k = 0
                If k > 255 Then k = 255

                Dest.SetPixel(x, y, Color.FromArgb(255, i, j, k))
            Next
        Next

        Return Dest
    End Function

    ''' <summary>
    ''' Black-and-white outline: a pixel turns black when its grey level differs by more than VALOR
    ''' from the pixel above it or the one to its left, and white otherwise. The first row and
    ''' column keep the original colours of the copy, and the input is only read.
    ''' </summary>
    Function ContornoBN(ByVal Imagen As Bitmap, ByVal VALOR As Integer) As Bitmap
        'contour filter in grayscale algorithm
        ' create grayscale table
        Dim gs(,) As Integer = New Integer(Imagen.Width, Imagen.Height) {}
        Dim y, x As Integer
        Dim colorPixel As Color

        ' prepare grayscale info
        For y = 0 To Imagen.Height - 1
            For x = 0 To Imagen.Width - 1
                colorPixel = Imagen.GetPixel(x, y)
                ' The grey weights 70, 150 and 29 out of 256 add up to 249, so white maps to 255 *
                ' 249 / 256 = 248, not 255. The Integer constants make each product an Integer, so
                ' Byte arithmetic cannot overflow here.
                gs(x, y) = CInt((colorPixel.R * 70 + colorPixel.G * 150 + colorPixel.B * 29) / 256)
            Next
        Next

        ' create new image
        Dim Dest As New Bitmap(Imagen)
        ' do processing
        For y = 1 To Imagen.Height - 1
            For x = 1 To Imagen.Width - 1
                ' look for bound in y direction
                If (Math.Abs(gs(x, y) - gs(x, y - 1)) > VALOR) Or (Math.Abs(gs(x, y) - gs(x - 1, y)) > VALOR) Then
                    Dest.SetPixel(x, y, Color.Black)
                Else
                    Dest.SetPixel(x, y, Color.White)
                End If
            Next
        Next

        Return Dest
    End Function

    ''' <summary>
    ''' Colour outline: each channel becomes 2 * the length of its gradient toward the right and
    ''' lower neighbours, then the whole image is inverted with a colour matrix. Flat areas end
    ''' white and strong edges dark. The caller's bitmap is changed and returned.
    ''' </summary>
    Function ContornoColor(ByVal Imagen As Bitmap) As Bitmap
        'contour filter in color algorithm
        Dim i, j As Integer
        ' i walks columns in the outer loop and j walks rows in the inner one. The neighbours
        ' read, (i + 1, j) and (i, j + 1), are in a later column or further down this one, so they
        ' still hold original colours when read. The last column and row are not filtered; they
        ' are only inverted.
        For i = 0 To Imagen.Size.Width - 2
            For j = 0 To Imagen.Size.Height - 2
                Dim pixel1 As Color = Imagen.GetPixel(i, j)
                Dim _R1 As Integer = pixel1.R
                Dim _G1 As Integer = pixel1.G
                Dim _B1 As Integer = pixel1.B
                Dim _Alfa As Integer = pixel1.A
                Dim pixel2X As Color = Imagen.GetPixel(i + 1, j)
                Dim _R2X As Integer = pixel2X.R
                Dim _G2X As Integer = pixel2X.G
                Dim _B2X As Integer = pixel2X.B
                Dim pixel2Y As Color = Imagen.GetPixel(i, j + 1)
                Dim _R2Y As Integer = pixel2Y.R
                Dim _G2Y As Integer = pixel2Y.G
                Dim _B2Y As Integer = pixel2Y.B
                Dim _Rojo, _Verde, _Azul As Integer
                Dim _RX, _RY, _GX, _GY, _BX, _BY As Integer

                ' take the difference between two neighbor x-axled pixels
                _RX = (_R1 - _R2X) ^ 2
                ' ^ returns a Double. Example: red 100 with 110 to the right and 100 below gives
                ' sqrt(100 + 0) = 10, doubled to 20, which the inversion then turns into 235.
                _RY = (_R1 - _R2Y) ^ 2
                ' sum differences and assign to original pixel
                _Rojo = 2 * (_RX + _RY) ^ 0.5

                ' take the difference between two neighbor x-axled pixels
                _GX = (_G1 - _G2X) ^ 2
                _GY = (_G1 - _G2Y) ^ 2
                ' sum differences and assign to original pixel
                _Verde = 2 * (_GX + _GY) ^ 0.5

                ' take the difference between two neighbor x-axled pixels
                _BX = (_B1 - _B2X) ^ 2
                _BY = (_B1 - _B2Y) ^ 2
                ' sum differences and assign to original pixel
                _Azul = 2 * (_BX + _BY) ^ 0.5

                ' The largest value is 2 * sqrt(2 * 255^2), about 721, so each channel is capped
                ' at 255.
                If _Rojo < 0 Then _Rojo = 0
                If _Rojo > 255 Then _Rojo = 255
                If _Verde < 0 Then _Verde = 0
                If _Verde > 255 Then _Verde = 255
                If _Azul < 0 Then _Azul = 0
                If _Azul > 255 Then _Azul = 255

                ' The original alpha is kept.
                pixel1 = Color.FromArgb(_Alfa, _Rojo, _Verde, _Azul)
                Imagen.SetPixel(i, j, pixel1)
            Next
        Next

        ' replace pixels by using color matrix
        Dim colorMatriz As New System.Drawing.Imaging.ColorMatrix(New Single()() _
                            {New Single() {-1, 0, 0, 0, 0}, _
                             New Single() {0, -1, 0, 0, 0}, _
                             New Single() {0, 0, -1, 0, 0}, _
                             New Single() {0, 0, 0, 1, 0}, _
                             New Single() {1, 1, 1, 0, 1}})

        ' create image attributes for replacing and negative effect
        Dim attributos As New ImageAttributes
        ' The matrix multiplies each colour by -1 and adds 1 on the 0-1 scale GDI+ uses, giving
        ' 255 - v, with alpha unchanged.
        attributos.SetColorMatrix(colorMatriz)

        ' create graphics object and draw image
        Dim grafico As Graphics = System.Drawing.Graphics.FromImage(Imagen)
        ' Imagen is both the source and the target of this draw.
        grafico.DrawImage(Imagen, New Rectangle(0, 0, Imagen.Width, Imagen.Height), _
                          0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, attributos)

        grafico.Dispose()
        attributos.Dispose()
        Return Imagen
    End Function

    ''' <summary>
    ''' Edge relief: each channel becomes 128 plus its absolute difference from the pixel one step
    ''' down and right, capped at 255. Flat areas turn mid grey (128), and red 100 against 90 gives
    ''' 138. The loop rewrites rows in place, but the neighbour it reads lies on the next row, which
    ''' is not yet rewritten. The last row and column keep their colours, and written pixels are
    ''' opaque.
    ''' </summary>
    Function Realce(ByVal Imagen As Bitmap) As Bitmap
        'edge enhancement algorithm
        Dim y, x As Integer
        Dim PX_X, PX_Y As Integer
        PX_X = 1
        PX_Y = 1
        Dim c1, c2 As Color
        Dim r, g, b As Integer
        For y = 0 To Imagen.Height - 2
            For x = 0 To Imagen.Width - 2
                c1 = Imagen.GetPixel(x, y)
                c2 = Imagen.GetPixel(x + PX_X, y + PX_Y)
                ' take absolute difference between two neghbor pixels
                r = Math.Min(Math.Abs(CInt(c1.R) - c2.R) + 128, 255)
                g = Math.Min(Math.Abs(CInt(c1.G) - c2.G) + 128, 255)
                b = Math.Min(Math.Abs(CInt(c1.B) - c2.B) + 128, 255)
                Imagen.SetPixel(x, y, Color.FromArgb(r, g, b))
            Next
        Next

        Return Imagen
    End Function

    ''' <summary>
    ''' Laplacian kernel: 2 * centre minus 0.25 * each of the eight neighbours. The weights add up
    ''' to 0, so flat areas become black and only pixels brighter than their surroundings show: a
    ''' centre of 200 among neighbours of 100 gives 400 - 200 = 200.
    ''' </summary>
    Function Laplacian1(ByVal Imagen As Bitmap) As Bitmap
        Dim Dest As Bitmap = Imagen.Clone
        Dim matriz(,) As Single = {{-0.25, -0.25, -0.25}, {-0.25, 2, -0.25}, {-0.25, -0.25, -0.25}}
        Dim rojo, verde, azul As Integer
        Dim alto As Integer
        Dim i, j, k, L, dimX, dimY, x, y As Integer

        rojo = 0
        verde = 0
        azul = 0
        dimY = matriz.GetUpperBound(0) \ 2
        dimX = matriz.GetUpperBound(1) \ 2

        For y = dimY To Dest.Height - 1 - dimY
            For x = dimX To Dest.Width - 1 - dimX
                i = rojo : j = verde : k = azul
                For L = 0 To matriz.GetUpperBound(0)
                    For alto = 0 To matriz.GetUpperBound(1)
                        Dim b As Color = Imagen.GetPixel(x + alto - dimX, y + L - dimY)
                        i += b.R * matriz(alto, L)
                        j += b.G * matriz(alto, L)
                        k += b.B * matriz(alto, L)
                    Next
                Next

                If i < 0 Then i = 0
                If i > 255 Then i = 255
                If j < 0 Then j = 0
                If j > 255 Then j = 255
                If k < 0 Then k = 0
                If k > 255 Then k = 255

                Dest.SetPixel(x, y, Color.FromArgb(255, i, j, k))
            Next
        Next

        Return Dest
    End Function

    ''' <summary>
    ''' 4 * centre minus the four direct neighbours, adding up to 0. Flat areas go black, a centre
    ''' of 120 among 100s gives 80, and a centre darker than its neighbours is clamped to 0.
    ''' </summary>
    Function Laplacian2(ByVal Imagen As Bitmap) As Bitmap
        Dim Dest As Bitmap = Imagen.Clone
        Dim matriz(,) As Single = {{0, -1, 0}, {-1, 4, -1}, {0, -1, 0}}
        Dim rojo, verde, azul As Integer
        Dim alto As Integer
        Dim i, j, k, L, dimX, dimY, x, y As Integer

        rojo = 0
        verde = 0
        azul = 0
        dimY = matriz.GetUpperBound(0) \ 2
        dimX = matriz.GetUpperBound(1) \ 2

        For y = dimY To Dest.Height - 1 - dimY
            For x = dimX To Dest.Width - 1 - dimX
                i = rojo : j = verde : k = azul
                For L = 0 To matriz.GetUpperBound(0)
                    For alto = 0 To matriz.GetUpperBound(1)
                        Dim b As Color = Imagen.GetPixel(x + alto - dimX, y + L - dimY)
                        i += b.R * matriz(alto, L)
                        j += b.G * matriz(alto, L)
                        k += b.B * matriz(alto, L)
                    Next
                Next

                If i < 0 Then i = 0
                If i > 255 Then i = 255
                If j < 0 Then j = 0
                If j > 255 Then j = 255
                If k < 0 Then k = 0
                If k > 255 Then k = 255

                Dest.SetPixel(x, y, Color.FromArgb(255, i, j, k))
            Next
        Next

        Return Dest
    End Function

    ''' <summary>
    ''' 8 * centre minus all eight neighbours, adding up to 0. A centre of 110 among 100s already
    ''' gives 80, twice the 40 that Laplacian2 gives for the same step.
    ''' </summary>
    Function Laplacian3(ByVal Imagen As Bitmap) As Bitmap
        Dim Dest As Bitmap = Imagen.Clone
        Dim matriz(,) As Single = {{-1, -1, -1}, {-1, 8, -1}, {-1, -1, -1}}
        Dim rojo, verde, azul As Integer
        Dim alto As Integer
        Dim i, j, k, L, dimX, dimY, x, y As Integer

        rojo = 0
        verde = 0
        azul = 0
        dimY = matriz.GetUpperBound(0) \ 2
        dimX = matriz.GetUpperBound(1) \ 2

        For y = dimY To Dest.Height - 1 - dimY
            For x = dimX To Dest.Width - 1 - dimX
                i = rojo : j = verde : k = azul
                For L = 0 To matriz.GetUpperBound(0)
                    For alto = 0 To matriz.GetUpperBound(1)
                        Dim b As Color = Imagen.GetPixel(x + alto - dimX, y + L - dimY)
                        i += b.R * matriz(alto, L)
                        j += b.G * matriz(alto, L)
                        k += b.B * matriz(alto, L)
                    Next
                Next

                If i < 0 Then i = 0
                If i > 255 Then i = 255
                If j < 0 Then j = 0
                If j > 255 Then j = 255
                If k < 0 Then k = 0
                If k > 255 Then k = 255

                Dest.SetPixel(x, y, Color.FromArgb(255, i, j, k))
            Next
        Next

        Return Dest
    End Function

    Function EspaciosDeColor(ByVal Imagen As Bitmap) As Bitmap
        ' Cambia el espacio de color de RGB a YUV: Y queda en el canal rojo, U en el verde y
        ' V en el azul. U y V van de -0.5 a 0.5 (la YUV digital, YCbCr), así que se les suma
        ' la mitad de la escala (128) y nunca salen de 0 - 255: un gris deja U y V en la
        ' mitad, el rojo puro da (76, 84, 255) y el verde puro (150, 43, 21).
        Dim nuevaImagen As New Bitmap(Imagen.Width, Imagen.Height)
        Dim miRectangulo As New Rectangle(0, 0, Imagen.Width, Imagen.Height)

        ' Each array is one row of a 5 x 5 GDI+ colour matrix: row n says how much input channel n
        ' (R, G, B, A, then a constant 1) adds to each output channel R, G, B, A, with colours on
        ' a 0-1 scale. Here the first column gives Y = 0.299R + 0.587G + 0.114B.
        Dim ejeRojo() As Single = {0.299, -0.169, 0.5, 0, 0}
        Dim ejeVerde() As Single = {0.587, -0.331, -0.419, 0, 0}
        Dim ejeAzul() As Single = {0.114, 0.5, -0.081, 0, 0}
        Dim ejeAlpha() As Single = {0, 0, 0, 1, 0}
        Dim otroEje() As Single = {0, 0.5, 0.5, 0, 1}

        Dim MatrizDeColor(4)() As Single
        MatrizDeColor(0) = ejeRojo
        MatrizDeColor(1) = ejeVerde
        MatrizDeColor(2) = ejeAzul
        MatrizDeColor(3) = ejeAlpha
        MatrizDeColor(4) = otroEje

        Dim colorMap As New System.Drawing.Imaging.ColorMatrix(MatrizDeColor)
        Dim plumaDeColor As New System.Drawing.Imaging.ImageAttributes
        plumaDeColor.SetColorMatrix(colorMap)
        ' The input is drawn through the matrix into a new bitmap of the same size, so the input
        ' itself is not changed.
        Dim grafico As Graphics = Graphics.FromImage(nuevaImagen)
        grafico.DrawImage(Imagen, miRectangulo, 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, plumaDeColor)
        grafico.Dispose()
        plumaDeColor.Dispose()

        Return nuevaImagen
    End Function

#End Region

#Region "Gris"

    Function GrisSimpleAverage(ByVal Imagen As Bitmap) As Bitmap
        'The simplest way to prepare grayscale image is to average all R,G,B colors for each pixel. So we have: Red+Green+Blue/ 3
        Dim nuevaImagen As New Bitmap(Imagen.Width, Imagen.Height)
        Dim miRectangulo As New Rectangle(0, 0, Imagen.Width, Imagen.Height)

        ' All three output channels get 0.333 * (R + G + B), so (100, 110, 130) gives about 113 in
        ' each. The weights total 0.999, not 1.
        Dim ejeRojo() As Single = {0.333, 0.333, 0.333, 0, 0}
        Dim ejeVerde() As Single = {0.333, 0.333, 0.333, 0, 0}
        Dim ejeAzul() As Single = {0.333, 0.333, 0.333, 0, 0}
        Dim ejeAlpha() As Single = {0, 0, 0, 1, 0}
        Dim otroEje() As Single = {0, 0, 0, 0, 1}

        Dim MatrizDeColor(4)() As Single
        MatrizDeColor(0) = ejeRojo
        MatrizDeColor(1) = ejeVerde
        MatrizDeColor(2) = ejeAzul
        MatrizDeColor(3) = ejeAlpha
        MatrizDeColor(4) = otroEje

        Dim colorMap As New System.Drawing.Imaging.ColorMatrix(MatrizDeColor)
        Dim plumaDeColor As New System.Drawing.Imaging.ImageAttributes
        plumaDeColor.SetColorMatrix(colorMap)
        ' As in EspaciosDeColor, the draw goes into a new bitmap, so the input stays unchanged.
        Dim grafico As Graphics = Graphics.FromImage(nuevaImagen)
        grafico.DrawImage(Imagen, miRectangulo, 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, plumaDeColor)
        grafico.Dispose()
        plumaDeColor.Dispose()

        Return nuevaImagen
    End Function

    ''' <summary>
    ''' Weighted grey with green counting most: each output channel is 0.333R + 0.444G + 0.222B.
    ''' Pure green (0, 255, 0) becomes about 113 and pure blue about 57, and the input is unchanged.
    ''' </summary>
    Function GrisWeightAverage(ByVal Imagen As Bitmap) As Bitmap
        Dim nuevaImagen As New Bitmap(Imagen.Width, Imagen.Height)
        Dim miRectangulo As New Rectangle(0, 0, Imagen.Width, Imagen.Height)

        Dim ejeRojo() As Single = {0.333, 0.333, 0.333, 0, 0}
        Dim ejeVerde() As Single = {0.444, 0.444, 0.444, 0, 0}
        Dim ejeAzul() As Single = {0.222, 0.222, 0.222, 0, 0}
        Dim ejeAlpha() As Single = {0, 0, 0, 1, 0}
        Dim otroEje() As Single = {0, 0, 0, 0, 1}

        Dim MatrizDeColor(4)() As Single
        MatrizDeColor(0) = ejeRojo
        MatrizDeColor(1) = ejeVerde
        MatrizDeColor(2) = ejeAzul
        MatrizDeColor(3) = ejeAlpha
        MatrizDeColor(4) = otroEje

        Dim colorMap As New System.Drawing.Imaging.ColorMatrix(MatrizDeColor)
        Dim plumaDeColor As New System.Drawing.Imaging.ImageAttributes
        plumaDeColor.SetColorMatrix(colorMap)
        Dim grafico As Graphics = Graphics.FromImage(nuevaImagen)
        grafico.DrawImage(Imagen, miRectangulo, 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, plumaDeColor)
        grafico.Dispose()
        plumaDeColor.Dispose()

        Return nuevaImagen
    End Function

    ''' <summary>
    ''' Grey from the luma weights 0.299, 0.587 and 0.114, which add up to 1. White stays white,
    ''' pure red becomes about 76, and the input is unchanged.
    ''' </summary>
    Function GrisNtscPal(ByVal Imagen As Bitmap) As Bitmap
        Dim nuevaImagen As New Bitmap(Imagen.Width, Imagen.Height)
        Dim miRectangulo As New Rectangle(0, 0, Imagen.Width, Imagen.Height)

        Dim ejeRojo() As Single = {0.299, 0.299, 0.299, 0, 0}
        Dim ejeVerde() As Single = {0.587, 0.587, 0.587, 0, 0}
        Dim ejeAzul() As Single = {0.114, 0.114, 0.114, 0, 0}
        Dim ejeAlpha() As Single = {0, 0, 0, 1, 0}
        Dim otroEje() As Single = {0, 0, 0, 0, 1}

        Dim MatrizDeColor(4)() As Single
        MatrizDeColor(0) = ejeRojo
        MatrizDeColor(1) = ejeVerde
        MatrizDeColor(2) = ejeAzul
        MatrizDeColor(3) = ejeAlpha
        MatrizDeColor(4) = otroEje

        Dim colorMap As New System.Drawing.Imaging.ColorMatrix(MatrizDeColor)
        Dim plumaDeColor As New System.Drawing.Imaging.ImageAttributes
        plumaDeColor.SetColorMatrix(colorMap)
        Dim grafico As Graphics = Graphics.FromImage(nuevaImagen)
        grafico.DrawImage(Imagen, miRectangulo, 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, plumaDeColor)
        grafico.Dispose()
        plumaDeColor.Dispose()

        Return nuevaImagen
    End Function

    ''' <summary>
    ''' Grey from the weights 0.213, 0.715 and 0.072 (sum 1), which favour green even more. Pure
    ''' green becomes about 182 and pure blue about 18, and the input is unchanged.
    ''' </summary>
    Function GrisCCIR709(ByVal Imagen As Bitmap) As Bitmap
        Dim nuevaImagen As New Bitmap(Imagen.Width, Imagen.Height)
        Dim miRectangulo As New Rectangle(0, 0, Imagen.Width, Imagen.Height)

        Dim ejeRojo() As Single = {0.213, 0.213, 0.213, 0, 0}
        Dim ejeVerde() As Single = {0.715, 0.715, 0.715, 0, 0}
        Dim ejeAzul() As Single = {0.072, 0.072, 0.072, 0, 0}
        Dim ejeAlpha() As Single = {0, 0, 0, 1, 0}
        Dim otroEje() As Single = {0, 0, 0, 0, 1}

        Dim MatrizDeColor(4)() As Single
        MatrizDeColor(0) = ejeRojo
        MatrizDeColor(1) = ejeVerde
        MatrizDeColor(2) = ejeAzul
        MatrizDeColor(3) = ejeAlpha
        MatrizDeColor(4) = otroEje

        Dim colorMap As New System.Drawing.Imaging.ColorMatrix(MatrizDeColor)
        Dim plumaDeColor As New System.Drawing.Imaging.ImageAttributes
        plumaDeColor.SetColorMatrix(colorMap)
        Dim grafico As Graphics = Graphics.FromImage(nuevaImagen)
        grafico.DrawImage(Imagen, miRectangulo, 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, plumaDeColor)
        grafico.Dispose()
        plumaDeColor.Dispose()

        Return nuevaImagen
    End Function

    Function GrisTotal(ByVal Imagen As Bitmap) As Bitmap
        'TEMA 1.8
        '¿Como obtener gris total?
        'Para transformar la imagen en escala de gris, lo primero es restarle intensidad de rojo, verde y azul a cada pixel.
        'Posteriormente, si sumamos los valores de los tres canales (rojo + verde + azul) esta suma tendra un valor que estara
        'entre 0 y 255.
        'Por ejemplo, en un tono grisáceo, los tres canales valdran más o menos el mismo (cerca de los 120 puntos). Por tanto,
        'sumando ellos nos da un resultado de 360. Entonces tendremos que dividir ese valor entre 3 para poder obtener un nuevo
        'valor de intensidad que asignaremos a los tres canales para formar el tono gris, por tanto 360/3 = 120. Y repartimos
        'ese valor en los tres canales (rojo, verde y azul). Es decir, antes (100+110+130=360 y ahora 120+120+120=360.
        'Para que el nuevo tono gris tenga un mejor aspecto a la vista, los tres canales (rojo, verde y azul) se multiplican
        'por distintos porcentajes, así el rojo se multiplicará por el 30%, el verde por el 59% y el azul por el 11%.

        'EN .NET, SI NO TIENE TANTO PUNTOS (TANTOS POR CIENTO) HAY QUE LLEVARLO AL RANGO QUE NECESITE, EJ.: 20/100 = 0,20; POR TANTO,
        'EL NUEVO RANGO ES ENTRE 0 Y 0,20.
        Dim miRojo As Single = 30
        Dim miVerde As Single = 59
        Dim miAzul As Single = 11

        ' The percentages become the weights 0.30, 0.59 and 0.11, so (100, 110, 130) gives 30 +
        ' 64.9 + 14.3, about 109, in all three channels. Unlike the grey functions above, this one
        ' draws into Imagen and returns it, so the caller's bitmap is changed.
        Dim ejeRojo() As Single = {miRojo / 100, miRojo / 100, miRojo / 100, 0, 0}
        Dim ejeVerde() As Single = {miVerde / 100, miVerde / 100, miVerde / 100, 0, 0}
        Dim ejeAzul() As Single = {miAzul / 100, miAzul / 100, miAzul / 100, 0, 0}
        Dim ejeAlpha() As Single = {0, 0, 0, 1, 0}
        Dim otroEje() As Single = {0, 0, 0, 0, 1}

        Dim MatrizDeColor(4)() As Single
        MatrizDeColor(0) = ejeRojo
        MatrizDeColor(1) = ejeVerde
        MatrizDeColor(2) = ejeAzul
        MatrizDeColor(3) = ejeAlpha
        MatrizDeColor(4) = otroEje

        Dim colorMap As New System.Drawing.Imaging.ColorMatrix(MatrizDeColor)
        Dim plumaDeColor As New System.Drawing.Imaging.ImageAttributes
        plumaDeColor.SetColorMatrix(colorMap)
        Dim grafico As Graphics = Graphics.FromImage(Imagen)
        grafico.DrawImage(Imagen, New Rectangle(0, 0, Imagen.Width, Imagen.Height), 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, plumaDeColor)
        grafico.Dispose()
        plumaDeColor.Dispose()

        Return Imagen
    End Function

    ''' <summary>
    ''' Tints toward colorBase. The first three rows are the CCIR709 grey weights, and the last row
    ''' adds the channels of colorBase divided by 255. With Color.Blue that adds 0 to red and green
    ''' and 1 to blue and alpha, so every pixel becomes (grey, grey, 255), fully opaque: mid grey
    ''' 100 turns into (100, 100, 255). The result is a new bitmap.
    ''' </summary>
    Function ColorearGrises(ByVal Imagen As Bitmap) As Bitmap
        'http://www.vbforums.com/showthread.php?118610-An-article-about-colorizing-some-images%28Good%29

        Dim colorBase As Color = Color.Blue
        Dim nuevaImagen As New Bitmap(Imagen.Width, Imagen.Height)
        Dim gráficos As Graphics = Graphics.FromImage(nuevaImagen)
        Dim r, g, b, a As Single
        r = colorBase.R / 255
        g = colorBase.G / 255
        b = colorBase.B / 255
        a = colorBase.A / 255

        Dim MatrizDeColor()() As Single = {New Single() {0.213, 0.213, 0.213, 0, 0},
                                           New Single() {0.715, 0.715, 0.715, 0, 0},
                                           New Single() {0.072, 0.072, 0.072, 0, 0},
                                           New Single() {0, 0, 0, 1, 0},
                                           New Single() {r, g, b, a, 1}}

        Dim matrizFinal As New System.Drawing.Imaging.ColorMatrix(MatrizDeColor)
        Dim atributos As New System.Drawing.Imaging.ImageAttributes()

        atributos.SetColorMatrix(matrizFinal, System.Drawing.Imaging.ColorMatrixFlag.Default, System.Drawing.Imaging.ColorAdjustType.Default)
        gráficos.DrawImage(Imagen, New Rectangle(0, 0, Imagen.Width, Imagen.Height), 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, atributos)
        gráficos.Dispose()
        atributos.Dispose()

        Return nuevaImagen
    End Function

    ''' <summary>
    ''' Converts to a 1-bit bitmap. A pixel whose GetBrightness, the mean of its largest and
    ''' smallest channel over 255, is above 0.5 gets its bit set, and dark pixels leave their bit as
    ''' it is. (200, 40, 40) has (200 + 40) / 2 / 255, about 0.47, so it stays unset. Pixels are
    ''' read and bits written directly through LockBits and Marshal.
    ''' </summary>
    Function BlancoYNegro(ByVal Imagen As Bitmap) As Bitmap
        'http://msdn.microsoft.com/es-es/library/3s1wd5kc(v=VS.100).aspx

        ' Format1bppIndexed specifies that the pixel format is 1 bit per pixel and that 
        ' the color is an index into a color table
        Dim bmp1 As New Bitmap(Imagen.Width, Imagen.Height, System.Drawing.Imaging.PixelFormat.Format1bppIndexed)

        ' To convert the 32bppPArgb source image to use a 1-bit destination image 
        ' of our choosing we will need to swap this image out for a 32bppPArgb one
        ' that has already been locked.  The DrawImage comand will brute force
        ' a correct transformation (including dithering) of the pixel formats
        If (Imagen.PixelFormat <> System.Drawing.Imaging.PixelFormat.Format32bppPArgb) Then
            ' A source in any other format is redrawn into a 32bppPArgb copy so the byte offsets
            ' below hold. The caller's bitmap is then disposed, so after this call the caller must
            ' not use the bitmap it passed in. A source that is already 32bppPArgb is only locked
            ' and unlocked.
            Dim bmp2 As New Bitmap(Imagen.Width, Imagen.Height, System.Drawing.Imaging.PixelFormat.Format32bppPArgb)
            Dim g As Graphics = Graphics.FromImage(bmp2)
            g.DrawImage(Imagen, New Rectangle(0, 0, Imagen.Width, Imagen.Height), 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel)
            Imagen.Dispose()
            g.Dispose()
            Imagen = bmp2
        End If

        ' Lock both input bitmap and our 1bpp bitmaps.  We are going to read and write
        ' by hand here
        Dim bmData1 As System.Drawing.Imaging.BitmapData, bmData2 As System.Drawing.Imaging.BitmapData
        ' The source is locked read-only in its own format, now 32bppPArgb, so each pixel is 4
        ' bytes in B, G, R, A order. The colour bytes are premultiplied, so a half-transparent
        ' pixel reads about half as bright as its colour.
        bmData2 = Imagen.LockBits(New Rectangle(0, 0, Imagen.Width, Imagen.Height), Imaging.ImageLockMode.ReadOnly, Imagen.PixelFormat)
        ' The 1bpp target is locked for reading and writing because each byte is read, has a bit
        ' or-ed in, and is written back.
        bmData1 = bmp1.LockBits(New Rectangle(0, 0, bmp1.Width, bmp1.Height), Imaging.ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format1bppIndexed)

        ' index2 and b keep their values from one pixel to the next. A dark pixel writes back the
        ' last byte computed, which already holds that same value, so it changes nothing.
        Dim index2 As Integer
        Dim b As Byte

        ' the Stride value is the actual number of pixels rounded up to the nearest DWORD
        ' in this case we are treating the scan line as a collection of bytes hence we
        ' need to deal with the stride value
        For y As Integer = 0 To Imagen.Height - 1

            ' reset for each new scan line, from left to right
            For x As Integer = 0 To Imagen.Width - 1

                ' index into 32bpp image byte array handles stride issues
                Dim index As Integer = y * bmData2.Stride + x * 4

                ' in the input 32bpp image component order is (from the lsb) BGRA
                ' convert color to 32bpp and place into color structure
                Dim colorPixel As Color = Color.FromArgb(Marshal.ReadByte(bmData2.Scan0, index + 2),
                                                         Marshal.ReadByte(bmData2.Scan0, index + 1),
                                                         Marshal.ReadByte(bmData2.Scan0, index))

                ' from the color structure we can get brightness (0-1)
                ' next set the 1bpp pixel according to brightness
                If (colorPixel.GetBrightness() > 0.5F) Then

                    ' 1bpp image component indexes are on the byte boundary(ie., 8 pixels per byte)
                    ' hence, divide x by 8
                    index2 = y * bmData1.Stride + (x >> 3)

                    ' get the current bit mask value at the given x byte offset
                    b = Marshal.ReadByte(bmData1.Scan0, index2)

                    ' set the bit of the image component byte to be on 
                    ' left shift x more to set the value of the bit to create a mask
                    Dim mask As Byte = CType((&H80 >> (x And &H7)), Byte)
                    ' Example: x = 13 falls in byte 13 >> 3 = 1 of its row, and 13 And 7 = 5 gives
                    ' the mask &H80 >> 5 = &H04. The leftmost pixel of a byte uses the highest
                    ' bit.
                    b = b Or mask

                End If

                ' write the bit mask back to the 1bpp image byte pixel component
                Marshal.WriteByte(bmData1.Scan0, index2, b)
            Next
        Next

        ' unlock the bits, critical!
        bmp1.UnlockBits(bmData1)
        ' Both bitmaps have to be unlocked before either is used or returned.
        Imagen.UnlockBits(bmData2)

        Return bmp1
    End Function

#End Region

#Region "Invertir"

    Function Negativo(ByVal Imagen As Bitmap) As Bitmap
        ' Efecto negativo
        Dim ejeRojo() As Single = {-1, 0, 0, 0, 0}
        Dim ejeVerde() As Single = {0, -1, 0, 0, 0}
        Dim ejeAzul() As Single = {0, 0, -1, 0, 0}
        Dim ejeAlpha() As Single = {0, 0, 0, 1, 0}
        ' The -1 diagonal and the 1s in the last row give 1 - c on the 0-1 scale, that is 255 - v
        ' per channel: (10, 200, 255) becomes (245, 55, 0). Alpha passes through unchanged.
        Dim otroEje() As Single = {1, 1, 1, 0, 1}

        Dim MatrizDeColor(4)() As Single
        MatrizDeColor(0) = ejeRojo
        MatrizDeColor(1) = ejeVerde
        MatrizDeColor(2) = ejeAzul
        MatrizDeColor(3) = ejeAlpha
        MatrizDeColor(4) = otroEje

        Dim colorMap As New System.Drawing.Imaging.ColorMatrix(MatrizDeColor)
        Dim plumaDeColor As New System.Drawing.Imaging.ImageAttributes
        plumaDeColor.SetColorMatrix(colorMap)

        ' Source and target of the draw are both the copy, so the input is never touched.
        Dim nuevaImagen As New Bitmap(Imagen)
        Dim grafico As Graphics = Graphics.FromImage(nuevaImagen)
        grafico.DrawImage(nuevaImagen, New Rectangle(0, 0, nuevaImagen.Width, nuevaImagen.Height), 0, 0, nuevaImagen.Width, nuevaImagen.Height, GraphicsUnit.Pixel, plumaDeColor)
        grafico.Dispose()
        plumaDeColor.Dispose()

        Return nuevaImagen
    End Function

    ''' <summary>
    ''' Sepia tone: output R = 0.393R + 0.769G + 0.189B, G = 0.349R + 0.686G + 0.168B and B = 0.272R
    ''' + 0.534G + 0.131B, since each array is one input channel's row. A grey of 100 gives about
    ''' (135, 120, 94), and white becomes (255, 255, 239) once red and green are capped. The
    ''' caller's bitmap is overwritten and returned.
    ''' </summary>
    Function Sepia(ByVal Imagen As Bitmap) As Bitmap
        Dim ejeRojo() As Single = {0.393, 0.349, 0.272, 0, 0}
        Dim ejeVerde() As Single = {0.769, 0.686, 0.534, 0, 0}
        Dim ejeAzul() As Single = {0.189, 0.168, 0.131, 0, 0}
        Dim ejeAlpha() As Single = {0, 0, 0, 1, 0}
        Dim otroEje() As Single = {0, 0, 0, 0, 1}

        Dim MatrizDeColor(4)() As Single
        MatrizDeColor(0) = ejeRojo
        MatrizDeColor(1) = ejeVerde
        MatrizDeColor(2) = ejeAzul
        MatrizDeColor(3) = ejeAlpha
        MatrizDeColor(4) = otroEje

        Dim colorMap As New System.Drawing.Imaging.ColorMatrix(MatrizDeColor)
        Dim plumaDeColor As New System.Drawing.Imaging.ImageAttributes
        plumaDeColor.SetColorMatrix(colorMap)

        Dim Graph As Graphics = Graphics.FromImage(Imagen)
        Graph.DrawImage(Imagen, New Rectangle(0, 0, Imagen.Width, Imagen.Height), 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, plumaDeColor)
        Graph.Dispose()
        plumaDeColor.Dispose()

        Return Imagen
    End Function

    Function CambiarColor(ByVal Imagen As Bitmap) As Bitmap
        ' Reemplazar el rojo puro por azul
        Dim mapaDeColor(0) As System.Drawing.Imaging.ColorMap
        mapaDeColor(0) = New System.Drawing.Imaging.ColorMap()
        mapaDeColor(0).OldColor = Color.FromArgb(255, 255, 0, 0)
        mapaDeColor(0).NewColor = Color.FromArgb(255, 0, 0, 255)

        Dim atributos As New System.Drawing.Imaging.ImageAttributes()
        ' The remap table matches colours exactly: only opaque (255, 0, 0) turns into opaque blue,
        ' while (254, 0, 0) or a half-transparent red is left as it is. The draw goes into Imagen
        ' itself, so the caller's bitmap changes.
        atributos.SetRemapTable(mapaDeColor)

        Dim grafico As Graphics = Graphics.FromImage(Imagen)
        grafico.DrawImage(Imagen, New Rectangle(0, 0, Imagen.Width, Imagen.Height), 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, atributos)
        grafico.Dispose()

        Return Imagen
    End Function

    ''' <summary>
    ''' Adds a constant to each channel through the last row of the matrix. With _Rojo = 1, a full
    ''' 255 on the 0-1 scale, and the others 0, every pixel's red goes to 255 while green, blue and
    ''' alpha stay: (10, 20, 30) becomes (255, 20, 30). The caller's bitmap is changed.
    ''' </summary>
    Function TraslacionDeColor(ByVal Imagen As Bitmap) As Bitmap
        ' TRASLACION DE COLOR
        'http://msdn.microsoft.com/en-us/library/41k6b8ke(v=vs.80).aspx (Uso de Color Matrix)
        Dim _Rojo As Integer = 1
        Dim _Verde As Integer = 0
        Dim _Azul As Integer = 0
        Dim _Alpha As Integer = 0

        Dim ejeRojo() As Single = {1, 0, 0, 0, 0}
        Dim ejeVerde() As Single = {0, 1, 0, 0, 0}
        Dim ejeAzul() As Single = {0, 0, 1, 0, 0}
        Dim ejeAlpha() As Single = {0, 0, 0, 1, 0}
        Dim otroEje() As Single = {_Rojo, _Verde, _Azul, _Alpha, 1}

        Dim MatrizDeColor(4)() As Single
        MatrizDeColor(0) = ejeRojo
        MatrizDeColor(1) = ejeVerde
        MatrizDeColor(2) = ejeAzul
        MatrizDeColor(3) = ejeAlpha
        MatrizDeColor(4) = otroEje

        Dim matrizFinal As New System.Drawing.Imaging.ColorMatrix(MatrizDeColor)
        Dim atributos As New System.Drawing.Imaging.ImageAttributes()

        atributos.SetColorMatrix(matrizFinal)
        Dim gráficos As Graphics = Graphics.FromImage(Imagen)
        gráficos.DrawImage(Imagen, New Rectangle(0, 0, Imagen.Width, Imagen.Height), 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, atributos)
        gráficos.Dispose()

        Return Imagen
    End Function

    ''' <summary>
    ''' Rotates colours in the red-green plane by Grados degrees and adds half of blue to red: R' =
    ''' R*cos - G*sin + 0.5B, G' = R*sin + G*cos, B' = B. At 90 degrees pure red (255, 0, 0) becomes
    ''' (0, 255, 0). The result is drawn onto a copy, so the input is unchanged.
    ''' </summary>
    Function RotacionDeColor(ByVal Imagen As Bitmap, ByVal Grados As Integer) As Bitmap
        Dim Radios As Double = (Grados * Math.PI) / 180

        ' Math.Cos and Math.Sin return Doubles, which are narrowed to Single when the arrays are
        ' built.
        Dim ejeRojo() As Single = {Math.Cos(Radios), Math.Sin(Radios), 0, 0, 0}
        Dim ejeVerde() As Single = {-Math.Sin(Radios), Math.Cos(Radios), 0, 0, 0}
        Dim ejeAzul() As Single = {0.5, 0, 1, 0, 0}
        Dim ejeAlpha() As Single = {0, 0, 0, 1, 0}
        Dim otroEje() As Single = {0, 0, 0, 0, 1}

        Dim MatrizDeColor(4)() As Single
        MatrizDeColor(0) = ejeRojo
        MatrizDeColor(1) = ejeVerde
        MatrizDeColor(2) = ejeAzul
        MatrizDeColor(3) = ejeAlpha
        MatrizDeColor(4) = otroEje

        Dim matrizFinal As New System.Drawing.Imaging.ColorMatrix(MatrizDeColor)
        Dim atributos As New System.Drawing.Imaging.ImageAttributes()

        atributos.SetColorMatrix(matrizFinal)
        Dim nuevaImagen As New Bitmap(Imagen)
        Dim gráficos As Graphics = Graphics.FromImage(nuevaImagen)
        gráficos.DrawImage(Imagen, New Rectangle(0, 0, Imagen.Width, Imagen.Height), 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, atributos)
        gráficos.Dispose()

        Return nuevaImagen
    End Function

    ''' <summary>
    ''' The matrix is the identity except that blue also adds half its value to red, R' = R + 0.5B,
    ''' so (100, 50, 200) becomes (200, 50, 200), and red is capped at 255. The result is drawn into
    ''' the caller's bitmap, which is returned.
    ''' </summary>
    Function RecorteDeColor(ByVal Imagen As Bitmap) As Bitmap
        Dim ejeRojo() As Single = {1, 0, 0, 0, 0}
        Dim ejeVerde() As Single = {0, 1, 0, 0, 0}
        Dim ejeAzul() As Single = {0.5, 0, 1, 0, 0}
        Dim ejeAlpha() As Single = {0, 0, 0, 1, 0}
        Dim otroEje() As Single = {0, 0, 0, 0, 1}

        Dim MatrizDeColor(4)() As Single
        MatrizDeColor(0) = ejeRojo
        MatrizDeColor(1) = ejeVerde
        MatrizDeColor(2) = ejeAzul
        MatrizDeColor(3) = ejeAlpha
        MatrizDeColor(4) = otroEje

        Dim matrizFinal As New System.Drawing.Imaging.ColorMatrix(MatrizDeColor)
        Dim atributos As New System.Drawing.Imaging.ImageAttributes()

        atributos.SetColorMatrix(matrizFinal, System.Drawing.Imaging.ColorMatrixFlag.Default, System.Drawing.Imaging.ColorAdjustType.Default)
        Dim gráficos As Graphics = Graphics.FromImage(Imagen)
        gráficos.DrawImage(Imagen, New Rectangle(0, 0, Imagen.Width, Imagen.Height), 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, atributos)

        Return Imagen
    End Function

    ''' <summary>
    ''' Maps each pixel onto a two-colour ramp: a weighted sum of its channels picks an entry in
    ''' lookup tables that run from ColorOscura at index 0 to ColorClara at index 255. It works on a
    ''' copy through LockBits and one Marshal.Copy in each direction, so the input is not changed.
    ''' </summary>
    Function EscalaDeColor(ByVal Imagen As Bitmap) As Bitmap
        'http://www.vb.net-informations.com/faq/vb-call-is-pallete-for-the-graphic-image-interface-filter-palette-retouch.htm
        'http://vb.net-informations.com/communications/vb-color-filter-image-tracking.htm
        'http://msdn.microsoft.com/es-es/library/system.drawing.bitmap.lockbits(v=vs.100).aspx
        'http://msdn.microsoft.com/en-us/library/system.drawing.imaging.bitmapdata(v=vs.80).aspx

        Dim Red As Integer = 120 ' Values from 0 to 255
        Dim Green As Integer = 250 ' Values from 0 to 255
        Dim Blue As Integer = 80 ' Values from 0 to 255

        Dim ColorClara As Color = Color.Beige
        Dim ColorOscura As Color = Color.Cornsilk

        Dim Resultado As New Bitmap(Imagen)
        Dim Valor As Integer
        Dim R, G, B As Double
        ' The copy is locked in the input's pixel format, and PixelSize is that format's byte
        ' count per pixel. Reading bytes 0, 1 and 2 of a pixel as blue, green and red matches the
        ' 24- and 32-bit RGB layouts.
        Dim bmData As BitmapData = Resultado.LockBits(New Rectangle(0, 0, Resultado.Width, Resultado.Height), ImageLockMode.ReadWrite, Imagen.PixelFormat)
        Dim PixelSize As Integer = Image.GetPixelFormatSize(Imagen.PixelFormat) \ 8
        Dim Scan0 As IntPtr = bmData.Scan0
        Dim bytes = bmData.Stride * Resultado.Height
        ' bytes covers Stride * Height, padding included, so the whole locked block is copied out
        ' and back in one piece.
        Dim p() As Byte = New Byte(bytes - 1) {}

        ' The weights are 1.2, 2.5 and 0.8, which total 4.5, so most pixels go past 255 and are
        ' capped: (100, 50, 20) gives 120 + 125 + 16 = 261, capped to 255.
        R = Red / 100
        G = Green / 100
        B = Blue / 100
        Marshal.Copy(Scan0, p, 0, bytes)
        Dim r255(255) As Byte, g255(255) As Byte, b255(255) As Byte
        ' Each entry interpolates linearly between the dark and the light colour, entry i = dark +
        ' (light - dark) * i / 255, and Math.Round rounds half to even. Entry 0 is exactly
        ' ColorOscura and entry 255 exactly ColorClara.
        For i As Integer = 0 To 255
            Valor = Math.Round((CDbl(ColorClara.R) - ColorOscura.R) * i / 255 + ColorOscura.R, 0)
            If Valor < 0 Then Valor = 0
            If Valor > 255 Then Valor = 255
            r255(i) = CType(Valor, Byte)

            Valor = Math.Round((CDbl(ColorClara.G) - ColorOscura.G) * i / 255 + ColorOscura.G, 0)
            If Valor < 0 Then Valor = 0
            If Valor > 255 Then Valor = 255
            g255(i) = CType(Valor, Byte)

            Valor = Math.Round((CDbl(ColorClara.B) - ColorOscura.B) * i / 255 + ColorOscura.B, 0)
            If Valor < 0 Then Valor = 0
            If Valor > 255 Then Valor = 255
            b255(i) = CType(Valor, Byte)
        Next

        For Y As Integer = 0 To Resultado.Height - 1
            For X As Integer = 0 To Resultado.Width - 1
                Dim Index As Integer = (Y * bmData.Stride) + (X * PixelSize)
                ' The weights and bytes are never negative, so only the upper cap is needed before
                ' indexing the 256-entry tables.
                Dim Gray As Integer = Math.Round(R * p(Index + 2) + G * p(Index + 1) + B * p(Index + 0))
                If Gray > 255 Then Gray = 255
                ' Red, green and blue are replaced from the tables, and a fourth byte, alpha in a
                ' 32-bit pixel, is left alone.
                p(Index + 2) = r255(Gray)
                p(Index + 1) = g255(Gray)
                p(Index + 0) = b255(Gray)
            Next
        Next

        Marshal.Copy(p, 0, Scan0, bytes)
        ' Unlocking after the copy back commits the changed bytes to Resultado.
        Resultado.UnlockBits(bmData)

        Return Resultado
    End Function

#End Region

#Region "Corrección Brillo"

    ''' <summary>
    ''' Applies the gamma Valor / 100 through ImageAttributes.SetGamma. The image is drawn at the
    ''' same size over a copy of itself, so the input stays unchanged and the copy is returned.
    ''' </summary>
    Function CorreccionGamma(ByVal Imagen As Bitmap, ByVal Valor As Integer) As Bitmap
        'COLOR CORRECTION
        'GAMMA CORRECTION
        'http://www2.ccc.uba.ar/grupos/video/tutoriales/correccion_de_color.htm
        Dim ia As New ImageAttributes()
        ' Valor / 100 is a Double division, so Valor 55 gives 0.55 rather than 0.
        ia.SetGamma(Valor / 100) 'New value (0.50 - 0.7)
        Dim bm As New Bitmap(Imagen)
        Dim gr As Graphics = Graphics.FromImage(bm)

        gr.InterpolationMode = InterpolationMode.HighQualityBicubic
        gr.DrawImage(Imagen, New Rectangle(0, 0, Imagen.Width, Imagen.Height), 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, ia)
        gr.Dispose()
        Return bm
    End Function

    ''' <summary>
    ''' Brightens by adding Brill / 100 of full scale to red, green and blue: Brill 20 adds 0.2 *
    ''' 255 = 51, so 100 becomes 151, and a negative Brill darkens. The same last row adds 1 to
    ''' alpha, so every pixel comes out opaque. The image is drawn over a copy, and the input is
    ''' unchanged.
    ''' </summary>
    Function Brillo(ByVal Imagen As Bitmap, ByVal Brill As Integer) As Bitmap
        'http://es.wikipedia.org/wiki/Brillo_y_contraste (Explicación en wikipedia)
        Dim brightness As Double = Brill / 100

        Dim ColorMatrix As New ColorMatrix(New Single()() _
                            {New Single() {1, 0, 0, 0, 0}, _
                             New Single() {0, 1, 0, 0, 0}, _
                             New Single() {0, 0, 1, 0, 0}, _
                             New Single() {0, 0, 0, 1, 0}, _
                             New Single() {brightness, brightness, brightness, 1, 1}})

        Dim ImageAttributes As New ImageAttributes
        ImageAttributes.SetColorMatrix(ColorMatrix)

        Dim Bitmap As New Bitmap(Imagen)
        Dim Graphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Bitmap)
        Graphics.DrawImage(Imagen, New Rectangle(0, 0, Imagen.Width, Imagen.Height), 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, ImageAttributes)
        Graphics.Dispose()
        ImageAttributes.Dispose()
        Return Bitmap
    End Function

    ''' <summary>
    ''' Scales each channel around mid grey: out = c * v + (1 - c) / 2 on the 0-1 scale, with c =
    ''' 0.04 * Valor. Valor 25 gives c = 1 and no change. Valor 10 gives c = 0.4, mapping white to
    ''' 0.7 (about 179) and black to 0.3 (about 77), which lowers contrast, while values above 25
    ''' raise it. Mid grey stays where it is for any Valor.
    ''' </summary>
    Function Contraste(ByVal Imagen As Bitmap, ByVal Valor As Integer) As Bitmap '(1 - 20)
        Dim contrast As Single = 0.04F * Valor
        Dim contrastFactor As Single = (1.0F - contrast) / 2.0F

        Dim ColorMatrix As New ColorMatrix(New Single()() _
                            {New Single() {contrast, 0, 0, 0, 0}, _
                             New Single() {0, contrast, 0, 0, 0}, _
                             New Single() {0, 0, contrast, 0, 0}, _
                             New Single() {0, 0, 0, 1, 0}, _
                             New Single() {contrastFactor, contrastFactor, contrastFactor, 0, 1}})

        Dim ImageAttributes As New ImageAttributes
        ImageAttributes.SetColorMatrix(ColorMatrix)

        ' The image is drawn over a copy, so the input stays unchanged, and alpha passes through.
        Dim bitmap As New Bitmap(Imagen)
        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bitmap)

        g.DrawImage(Imagen, New Rectangle(0, 0, Imagen.Width, Imagen.Height), 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, ImageAttributes)
        g.Dispose()
        Return bitmap
    End Function

    ''' <summary>
    ''' Saturation matrix with s = VALOR / 100: each channel becomes s * itself plus (1 - s) * the
    ''' luma 0.299R + 0.587G + 0.114B. VALOR 100 leaves the image unchanged, VALOR 0 turns it grey
    ''' (pure red gives about 76 in every channel), and values above 100 push colours away from
    ''' grey.
    ''' </summary>
    Function Saturacion(ByVal Imagen As Bitmap, ByVal VALOR As Integer) As Bitmap
        ' VALOR / 100 is a Double division, and its result is narrowed to Single.
        Dim saturation As Single = 1.0F - VALOR / 100
        Dim satRed As Single = saturation * 0.299F
        Dim satGreen As Single = saturation * 0.587F
        Dim satBlue As Single = saturation * 0.114F

        Dim ColorMatrix As New ColorMatrix(New Single()() _
                            {New Single() {satRed + VALOR / 100, satRed, satRed, 0, 0}, _
                             New Single() {satGreen, satGreen + VALOR / 100, satGreen, 0, 0}, _
                             New Single() {satBlue, satBlue, satBlue + VALOR / 100, 0, 0}, _
                             New Single() {0, 0, 0, 1, 0}, _
                             New Single() {0, 0, 0, 0, 1}})

        Dim ImageAttributes As New ImageAttributes
        ImageAttributes.SetColorMatrix(ColorMatrix)

        Dim Bitmap As New Bitmap(Imagen)
        Dim Graphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Bitmap)
        Graphics.DrawImage(Imagen, New Rectangle(0, 0, Imagen.Width, Imagen.Height), 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, ImageAttributes)
        Graphics.Dispose()
        ImageAttributes.Dispose()
        Return Bitmap
    End Function

    ''' <summary>
    ''' Built exactly like Brillo: Valor / 100 of full scale is added to red, green and blue, and 1
    ''' is added to alpha. A positive Valor lightens and a negative one darkens, so Valor -20 takes
    ''' 100 down to 49. The image is drawn over a copy, and the input stays unchanged.
    ''' </summary>
    Function Oscuridad(ByVal Imagen As Bitmap, ByVal Valor As Integer) As Bitmap
        Dim darkness As Double = Valor / 100

        Dim ColorMatrix As New ColorMatrix(New Single()() _
                            {New Single() {1, 0, 0, 0, 0}, _
                             New Single() {0, 1, 0, 0, 0}, _
                             New Single() {0, 0, 1, 0, 0}, _
                             New Single() {0, 0, 0, 1, 0}, _
                             New Single() {darkness, darkness, darkness, 1, 1}})

        Dim ImageAttributes As New ImageAttributes
        ImageAttributes.SetColorMatrix(ColorMatrix)

        Dim Bitmap As New Bitmap(Imagen)
        Dim Graphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Bitmap)
        Graphics.DrawImage(Imagen, New Rectangle(0, 0, Imagen.Width, Imagen.Height), 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, ImageAttributes)
        Graphics.Dispose()
        Return Bitmap
    End Function

#End Region

#Region "Opacidad"

    ''' <summary>
    ''' The matrix is the identity with 0.4 added to alpha, so alpha becomes A + 102, capped at 255.
    ''' A fully transparent pixel gets alpha 102, alpha 128 becomes 230, and opaque pixels stay
    ''' opaque. Colours are untouched, and the caller's bitmap is drawn into and returned.
    ''' </summary>
    Function Translucido(ByVal Imagen As Bitmap) As Bitmap
        Dim ejeRojo() As Single = {1, 0, 0, 0, 0}
        Dim ejeVerde() As Single = {0, 1, 0, 0, 0}
        Dim ejeAzul() As Single = {0, 0, 1, 0, 0}
        Dim ejeAlpha() As Single = {0, 0, 0, 1, 0}
        Dim otroEje() As Single = {0, 0, 0, 0.4, 1}

        Dim MatrizDeColor(4)() As Single
        MatrizDeColor(0) = ejeRojo
        MatrizDeColor(1) = ejeVerde
        MatrizDeColor(2) = ejeAzul
        MatrizDeColor(3) = ejeAlpha
        MatrizDeColor(4) = otroEje

        Dim matrizFinal As New System.Drawing.Imaging.ColorMatrix(MatrizDeColor)
        Dim atributos As New System.Drawing.Imaging.ImageAttributes()

        atributos.SetColorMatrix(matrizFinal)
        'Escribir los pixeles de la imagen
        Dim gráficos As Graphics = Graphics.FromImage(Imagen)
        gráficos.DrawImage(Imagen, New Rectangle(0, 0, Imagen.Width, Imagen.Height), 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, atributos)
        gráficos.Dispose()

        Return Imagen

    End Function

    ''' <summary>
    ''' Every input channel uses the same row (_R, _G, _B), so with S = (R + G + B) / 255 the
    ''' outputs are R' = S, G' = S * 100/255 and B' = S * 55/255 on the 0-1 scale. A grey of 50
    ''' gives S = 150/255 and the pixel (150, 59, 32). Once R + G + B passes 255, red is capped.
    ''' Alpha is unchanged, and the caller's bitmap is overwritten.
    ''' </summary>
    Function Luminosidad(ByVal Imagen As Bitmap) As Bitmap
        Dim _R As Single
        Dim _G As Single
        Dim _B As Single
        Dim _A As Single

        _R = 1
        _G = 100 / 255
        _B = 55 / 255
        _A = 0

        '***************************************
        ' Efecto blanco y gris extremadamente claro no vidrio
        Dim MatrizDeColor()() As Single = {New Single() {_R, _G, _B, 0, 0},
                                              New Single() {_R, _G, _B, 0, 0},
                                              New Single() {_R, _G, _B, 0, 0},
                                              New Single() {0, 0, 0, 1, 0},
                                              New Single() {0, 0, 0, 0, 1}}
        Dim matrizFinal As New System.Drawing.Imaging.ColorMatrix(MatrizDeColor)
        Dim atributos As New System.Drawing.Imaging.ImageAttributes()
        atributos.SetColorMatrix(matrizFinal)

        '***************************************
        ' escribir a una imagen
        Dim gráficos As Graphics = Graphics.FromImage(Imagen)
        gráficos.DrawImage(Imagen, New Rectangle(0, 0, Imagen.Width, Imagen.Height), 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, atributos)
        gráficos.Dispose()

        Return Imagen
    End Function

#End Region

#Region "Varios Efectos"

    Function InvertirColores(ByVal Imagen As Bitmap) As Bitmap
        ' Invertir los colores es el efecto Negativo: en un pixel opaco cada canal pasa a
        ' 255 - v (uno semitransparente se mezcla con su copia) y la imagen de entrada no cambia.
        Return Negativo(Imagen)
    End Function

    Function ValoresAlfa(ByVal Imagen As Bitmap) As Bitmap
        ' Muestra el alfa de cada pixel como un nivel de gris en una imagen nueva y opaca:
        ' un pixel transparente sale negro, uno opaco blanco y A = 128 da (128, 128, 128).
        Dim nuevaImagen As New Bitmap(Imagen.Width, Imagen.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim pixel As Color

        For y As Integer = 0 To Imagen.Height - 1
            For x As Integer = 0 To Imagen.Width - 1
                pixel = Imagen.GetPixel(x, y)
                nuevaImagen.SetPixel(x, y, Color.FromArgb(255, pixel.A, pixel.A, pixel.A))
            Next
        Next

        Return nuevaImagen
    End Function

#End Region

#Region "Efectos Geométricos"

    ''' <summary>
    ''' Draws the input into a parallelogram on top of a copy of itself. The three points are the
    ''' target's upper-left, upper-right and lower-left corners. With Offset (80, 90) and a 400 x
    ''' 300 image they are (80, 90), (400, 90) and (0, 210), so the picture shrinks to 320 x 120 and
    ''' leans left going down. Areas outside the parallelogram still show the unchanged copy.
    ''' </summary>
    Function Skewing(ByVal Imagen As Bitmap) As Bitmap
        ' efecto sesgar
        'http://vb.net-informations.com/communications/vb-graphics-skewing-image.htm
        Dim Offset As New Size(80, 90)

        ' our new image
        Dim bmp As New Bitmap(Imagen)
        Dim g As Graphics = Graphics.FromImage(bmp)

        ' triangle will be drawn on bitmap which is the source image
        ' first draw the triangle and skewing
        Dim destinationPoints() As Point = {New Point(Offset.Width, Offset.Height), _
                                            New Point(Imagen.Width, Offset.Height), _
                                            New Point(0, Imagen.Height - Offset.Height)}
        g.DrawImage(Imagen, destinationPoints)
        Return bmp
    End Function

    ''' <summary>
    ''' Fades the image toward the bottom into a new 32-bit ARGB bitmap. Row y gets the factor
    ''' round(255 * (Height - y) / Height) - IndiceOpacidad, clamped to 0-255, which scales each
    ''' pixel's own alpha. The picture is not flipped, and pixels that are already transparent are
    ''' skipped, so they stay transparent in the new bitmap.
    ''' </summary>
    Function Reflejo(ByVal Imagen As Bitmap, ByVal IndiceOpacidad As Integer) As Bitmap
        Dim nuevaImagen As New Bitmap(Imagen.Width, Imagen.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim alfa As Integer
        Dim pixel As Color
        Dim nuevoAlfa As Integer

        For y As Integer = 0 To Imagen.Height - 1
            ' la opacidad disminuye hacia abajo
            alfa = CInt(Math.Round(255 / Imagen.Height * (Imagen.Height - y))) - IndiceOpacidad
            If alfa < 0 Then alfa = 0
            If alfa > 255 Then alfa = 255

            For x As Integer = 0 To Imagen.Width - 1
                pixel = Imagen.GetPixel(x, y)
                If pixel.A <> 0 Then
                    ' A pixel with alpha 200 in a row whose factor is 128 ends with round(128 /
                    ' 255 * 200) = 100.
                    nuevoAlfa = CInt(Math.Round(alfa / 255 * pixel.A))
                    nuevaImagen.SetPixel(x, y, Color.FromArgb(nuevoAlfa, pixel.R, pixel.G, pixel.B))
                End If
            Next
        Next

        Return nuevaImagen
    End Function

    Function Agua(ByVal Imagen As Bitmap) As Bitmap
        ' efecto agua: cada fila se desplaza hacia los lados según el seno de y
        Dim amplitud As Integer = 5         ' desplazamiento máximo en pixeles
        Dim longitudOnda As Integer = 30    ' filas que ocupa una onda completa
        ' The result is a new bitmap of the same size, and every one of its pixels is written, so
        ' the input is only read.
        Dim nuevaImagen As New Bitmap(Imagen.Width, Imagen.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim desplazamiento, origenX As Integer

        For y As Integer = 0 To Imagen.Height - 1
            ' La fila y se mueve a la derecha Round(5 * sin(2 * pi * y / 30)) pixeles: la fila
            ' 0 no se mueve, la 7 va 5 a la derecha y la 22 va 5 a la izquierda.
            desplazamiento = CInt(Math.Round(amplitud * Math.Sin(2 * Math.PI * y / longitudOnda)))
            For x As Integer = 0 To Imagen.Width - 1
                ' Los pixeles que quedan fuera por un lado repiten el pixel del borde.
                origenX = Math.Min(Math.Max(x - desplazamiento, 0), Imagen.Width - 1)
                nuevaImagen.SetPixel(x, y, Imagen.GetPixel(origenX, y))
            Next
        Next

        Return nuevaImagen
    End Function

    ''' <summary>
    ''' Applies the kernel 8 * centre minus the eight neighbours to the inner pixels. It reads the
    ''' input and writes a clone, clamps each sum to 0-255 and sets alpha to 255.
    ''' </summary>
    Function Velocidad1(ByVal Imagen As Bitmap) As Bitmap
        Dim Dest As Bitmap = Imagen.Clone
        Dim matriz(,) As Single = {{-1, -1, -1}, {-1, 8, -1}, {-1, -1, -1}}
        Dim alto As Integer
        Dim i, j, k, L, dimX, dimY, x, y As Integer

        dimY = matriz.GetUpperBound(0) \ 2
        dimX = matriz.GetUpperBound(1) \ 2

        For y = dimY To Dest.Height - 1 - dimY
            For x = dimX To Dest.Width - 1 - dimX
                For L = 0 To matriz.GetUpperBound(0)
                    For alto = 0 To matriz.GetUpperBound(1)
                        Dim b As Color = Imagen.GetPixel(x + alto - dimX, y + L - dimY)
                        i += b.R * matriz(alto, L)
                        j += b.G * matriz(alto, L)
                        k += b.B * matriz(alto, L)
                    Next
                Next

                If i < 0 Then i = 0
                If i > 255 Then i = 255
                If j < 0 Then j = 0
                If j > 255 Then j = 255
                If k < 0 Then k = 0
                If k > 255 Then k = 255

                Dest.SetPixel(x, y, Color.FromArgb(255, i, j, k))
            Next
        Next

        Return Dest
    End Function

    ''' <summary>
    ''' Applies the kernel 4 * centre minus the four direct neighbours to the same inner pixels,
    ''' writing into a clone, clamped and made opaque.
    ''' </summary>
    Function Velocidad2(ByVal Imagen As Bitmap) As Bitmap
        Dim Dest As Bitmap = Imagen.Clone
        Dim matriz(,) As Single = {{0, -1, 0}, {-1, 4, -1}, {0, -1, 0}}
        Dim alto As Integer
        Dim i, j, k, L, dimX, dimY, x, y As Integer

        dimY = matriz.GetUpperBound(0) \ 2
        dimX = matriz.GetUpperBound(1) \ 2

        For y = dimY To Dest.Height - 1 - dimY
            For x = dimX To Dest.Width - 1 - dimX
                For L = 0 To matriz.GetUpperBound(0)
                    For alto = 0 To matriz.GetUpperBound(1)
                        Dim b As Color = Imagen.GetPixel(x + alto - dimX, y + L - dimY)
                        i += b.R * matriz(alto, L)
                        j += b.G * matriz(alto, L)
                        k += b.B * matriz(alto, L)
                    Next
                Next

                If i < 0 Then i = 0
                If i > 255 Then i = 255
                If j < 0 Then j = 0
                If j > 255 Then j = 255
                If k < 0 Then k = 0
                If k > 255 Then k = 255

                Dest.SetPixel(x, y, Color.FromArgb(255, i, j, k))
            Next
        Next

        Return Dest
    End Function

    ''' <summary>
    ''' Applies the kernel 3 * centre minus 0.25 * each of the eight neighbours, whose weights add
    ''' up to 3 - 2 = 1, to the inner pixels of a clone.
    ''' </summary>
    Function Velocidad3(ByVal Imagen As Bitmap) As Bitmap
        Dim Dest As Bitmap = Imagen.Clone
        Dim matriz(,) As Single = {{-0.25, -0.25, -0.25}, {-0.25, 3, -0.25}, {-0.25, -0.25, -0.25}}
        Dim alto As Integer
        Dim i, j, k, L, dimX, dimY, x, y As Integer

        dimY = matriz.GetUpperBound(0) \ 2
        dimX = matriz.GetUpperBound(1) \ 2

        For y = dimY To Dest.Height - 1 - dimY
            For x = dimX To Dest.Width - 1 - dimX
                For L = 0 To matriz.GetUpperBound(0)
                    For alto = 0 To matriz.GetUpperBound(1)
                        Dim b As Color = Imagen.GetPixel(x + alto - dimX, y + L - dimY)
                        i += b.R * matriz(alto, L)
                        j += b.G * matriz(alto, L)
                        k += b.B * matriz(alto, L)
                    Next
                Next

                If i < 0 Then i = 0
                If i > 255 Then i = 255
                If j < 0 Then j = 0
                If j > 255 Then j = 255
                If k < 0 Then k = 0
                If k > 255 Then k = 255

                Dest.SetPixel(x, y, Color.FromArgb(255, i, j, k))
            Next
        Next

        Return Dest
    End Function

    ''' <summary>
    ''' Each column of the literal is {0.5, 0, -0.5} from top to bottom, since it is read as
    ''' matriz(column, row). The result is half the sum of the row above minus half the sum of the
    ''' row below: 200s above 100s give 300 - 150 = 150, and a flat area gives 0.
    ''' </summary>
    Function Prewitt(ByVal Imagen As Bitmap) As Bitmap
        Dim Dest As Bitmap = Imagen.Clone
        Dim matriz(,) As Single = {{0.5, 0, -0.5}, {0.5, 0, -0.5}, {0.5, 0, -0.5}}
        Dim rojo, verde, azul As Integer
        Dim alto As Integer
        Dim i, j, k, L, dimX, dimY, x, y As Integer

        rojo = 0
        verde = 0
        azul = 0
        dimY = matriz.GetUpperBound(0) \ 2
        dimX = matriz.GetUpperBound(1) \ 2

        For y = dimY To Dest.Height - 1 - dimY
            For x = dimX To Dest.Width - 1 - dimX
                i = rojo : j = verde : k = azul
                For L = 0 To matriz.GetUpperBound(0)
                    For alto = 0 To matriz.GetUpperBound(1)
                        Dim b As Color = Imagen.GetPixel(x + alto - dimX, y + L - dimY)
                        i += b.R * matriz(alto, L)
                        j += b.G * matriz(alto, L)
                        k += b.B * matriz(alto, L)
                    Next
                Next

                If i < 0 Then i = 0
                If i > 255 Then i = 255
                If j < 0 Then j = 0
                If j > 255 Then j = 255
                If k < 0 Then k = 0
                If k > 255 Then k = 255

                Dest.SetPixel(x, y, Color.FromArgb(255, i, j, k))
            Next
        Next

        Return Dest
    End Function

    ''' <summary>
    ''' Sets the red byte of every pixel to 55 in place, leaving green, blue and alpha as they were,
    ''' so (200, 10, 10) becomes (55, 10, 10). The caller's bitmap is changed and returned.
    ''' </summary>
    Function Noche(ByVal Imagen As Bitmap) As Bitmap
        Dim bmData As BitmapData
        Dim bytes As Integer
        Dim Scan0 As IntPtr
        Dim rectangulo As New Rectangle(0, 0, Imagen.Width, Imagen.Height)

        bmData = Imagen.LockBits(rectangulo, ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        Scan0 = bmData.Scan0
        ' The bits are locked as 32bpp ARGB whatever the image's format, so every pixel is 4
        ' bytes (B, G, R, A) and a row is exactly Width * 4 bytes with no padding. Stepping by
        ' 4 from byte 2 therefore lands on the red byte of every pixel.
        bytes = bmData.Stride * Imagen.Height
        Dim valores(bytes - 1) As Byte
        Marshal.Copy(Scan0, valores, 0, bytes)

        ' fijar el canal rojo de cada pixel
        For i As Integer = 2 To valores.Length - 1 Step 4
            valores(i) = 55
        Next

        Marshal.Copy(valores, 0, Scan0, bytes)
        ' The bitmap must be unlocked before it can be drawn on, read or returned.
        Imagen.UnlockBits(bmData)

        Return Imagen
    End Function

    ''' <summary>
    ''' Mixes channels on the 0-1 scale: R' = B, G' = G + B + A, B' = R + G + B + A + 1 and A' = G +
    ''' B + A. Blue is therefore always 255, and an opaque pixel (r, g, b) becomes (b, 255, 255).
    ''' The caller's bitmap is overwritten.
    ''' </summary>
    Function Probar4(ByVal Imagen As Bitmap) As Bitmap
        Dim ejeRojo() As Single = {0, 0, 1, 0, 0}
        Dim ejeVerde() As Single = {0, 1, 1, 1, 0}
        Dim ejeAzul() As Single = {1, 1, 1, 1, 1}
        Dim ejeAlpha() As Single = {0, 1, 1, 1, 0}
        Dim otroEje() As Single = {0, 0, 1, 0, 0}

        Dim MatrizDeColor(4)() As Single
        MatrizDeColor(0) = ejeRojo
        MatrizDeColor(1) = ejeVerde
        MatrizDeColor(2) = ejeAzul
        MatrizDeColor(3) = ejeAlpha
        MatrizDeColor(4) = otroEje

        Dim matrizFinal As New System.Drawing.Imaging.ColorMatrix(MatrizDeColor)
        Dim atributos As New System.Drawing.Imaging.ImageAttributes()

        atributos.SetColorMatrix(matrizFinal)
        Dim gráficos As Graphics = Graphics.FromImage(Imagen)
        gráficos.DrawImage(Imagen, New Rectangle(0, 0, Imagen.Width, Imagen.Height), 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, atributos)
        gráficos.Dispose()

        Return Imagen
    End Function

    ''' <summary>
    ''' With s = Valor / 100 the outputs on the 0-1 scale are R' = -s(R + G + B + A), G' = s - s(R +
    ''' G + B), B' = s + sA - s(R + G) and A' = s + sA + sB - sR. For any Valor above 0 red is
    ''' therefore always 0. With Valor 50 an opaque grey of 0.4 (102) gives (0, 0, 153), still
    ''' opaque. The result is drawn onto a copy, so the input is unchanged.
    ''' </summary>
    Function Emboss(ByVal Imagen As Bitmap, ByVal Valor As Integer) As Bitmap
        Dim ejeRojo() As Single = {-(Valor / 100), -(Valor / 100), -(Valor / 100), -(Valor / 100), 0}
        Dim ejeVerde() As Single = {-(Valor / 100), -(Valor / 100), -(Valor / 100), 0, Valor / 100}
        Dim ejeAzul() As Single = {-(Valor / 100), -(Valor / 100), 0, Valor / 100, Valor / 100}
        Dim ejeAlpha() As Single = {-(Valor / 100), 0, Valor / 100, Valor / 100, Valor / 100}
        Dim otroEje() As Single = {0, Valor / 100, Valor / 100, Valor / 100, Valor / 100}

        Dim MatrizDeColor(4)() As Single
        MatrizDeColor(0) = ejeRojo
        MatrizDeColor(1) = ejeVerde
        MatrizDeColor(2) = ejeAzul
        MatrizDeColor(3) = ejeAlpha
        MatrizDeColor(4) = otroEje

        Dim matrizFinal As New System.Drawing.Imaging.ColorMatrix(MatrizDeColor)
        Dim atributos As New System.Drawing.Imaging.ImageAttributes()

        atributos.SetColorMatrix(matrizFinal)
        Dim nuevaImagen As New Bitmap(Imagen)
        Dim gráficos As Graphics = Graphics.FromImage(nuevaImagen)
        gráficos.DrawImage(Imagen, New Rectangle(0, 0, Imagen.Width, Imagen.Height), 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, atributos)
        gráficos.Dispose()

        Return nuevaImagen
    End Function

    ''' <summary>
    ''' Scales the alpha of each non-transparent pixel by nivelOpacidad / 255: an opaque pixel gets
    ''' round(40 / 255 * 255) = 40, and alpha 128 gets 20. Transparent pixels stay transparent in
    ''' the new bitmap, and the input is only read.
    ''' </summary>
    Function Opacidad(ByVal Imagen As Bitmap) As Bitmap
        Dim nivelOpacidad As Integer = 40
        Dim nuevaImagen As New Bitmap(Imagen.Width, Imagen.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim pixel As Color

        For y As Integer = 0 To Imagen.Height - 1
            For x As Integer = 0 To Imagen.Width - 1
                pixel = Imagen.GetPixel(x, y)
                If pixel.A <> 0 Then nuevaImagen.SetPixel(x, y, Color.FromArgb(CInt(Math.Round(nivelOpacidad / 255 * pixel.A)), pixel.R, pixel.G, pixel.B))
            Next
        Next

        Return nuevaImagen
    End Function

    ''' <summary>
    ''' Read as matriz(column, row), the weights are 1, 1, 1 on the top row, 1, 2, -1 in the middle
    ''' row and 1, -1, -1 on the bottom row. They add up to 4, so a flat area of 50 becomes 200 and
    ''' any flat value above 63 saturates at 255.
    ''' </summary>
    Function OtroPrewitt(ByVal Imagen As Bitmap) As Bitmap
        Dim Dest As Bitmap = Imagen.Clone
        Dim matriz(,) As Single = {{1, 1, 1}, {1, 2, -1}, {1, -1, -1}}
        Dim rojo, verde, azul As Integer
        Dim alto As Integer
        Dim i, j, k, L, dimX, dimY, x, y As Integer

        rojo = 0
        verde = 0
        azul = 0
        dimY = matriz.GetUpperBound(0) \ 2
        dimX = matriz.GetUpperBound(1) \ 2

        For y = dimY To Dest.Height - 1 - dimY
            For x = dimX To Dest.Width - 1 - dimX
                i = rojo : j = verde : k = azul
                For L = 0 To matriz.GetUpperBound(0)
                    For alto = 0 To matriz.GetUpperBound(1)
                        Dim b As Color = Imagen.GetPixel(x + alto - dimX, y + L - dimY)
                        i += b.R * matriz(alto, L)
                        j += b.G * matriz(alto, L)
                        k += b.B * matriz(alto, L)
                    Next
                Next

                If i < 0 Then i = 0
                If i > 255 Then i = 255
                If j < 0 Then j = 0
                If j > 255 Then j = 255
                If k < 0 Then k = 0
                If k > 255 Then k = 255

                Dest.SetPixel(x, y, Color.FromArgb(255, i, j, k))
            Next
        Next

        Return Dest
    End Function

    ''' <summary>
    ''' Resizes to a fixed 400 x 300 by nearest-neighbour sampling: output pixel (x, y) copies input
    ''' pixel (floor(x * W / 400), floor(y * H / 300)). An input 800 pixels wide gives the factor 2,
    ''' so column 399 reads column 798, and the aspect ratio is not kept. The new bitmap uses the
    ''' input's pixel format, which must not be indexed because SetPixel rejects indexed formats.
    ''' </summary>
    Function EscalarDibujo(ByVal Imagen As Bitmap) As Bitmap
        Dim nuevaImagen As Bitmap = Nothing
        Dim modo As String = "Pixels"

        If modo = "Pixels" Then
            ' escalar a un tamaño fijo en pixeles
            Dim ancho As Integer = 400
            Dim alto As Integer = 300
            nuevaImagen = New Bitmap(ancho, alto, Imagen.PixelFormat)
            Dim factorX As Double = Imagen.Width / ancho
            Dim factorY As Double = Imagen.Height / alto

            For x As Integer = 0 To nuevaImagen.Width - 1
                For y As Integer = 0 To nuevaImagen.Height - 1
                    ' Math.Floor returns a Double, which is converted to Integer for GetPixel.
                    ' Since x is below 400, x * W / 400 is below W, so the index stays in range.
                    nuevaImagen.SetPixel(x, y, Imagen.GetPixel(Math.Floor(x * factorX), Math.Floor(y * factorY)))
                Next
            Next

            Dim grafico As Graphics = Graphics.FromImage(nuevaImagen)
            grafico.DrawImage(nuevaImagen, New Rectangle(0, 0, ancho, alto), 0, 0, ancho, alto, GraphicsUnit.Pixel)
            grafico.Dispose()
        ElseIf modo = "Porcentaje" Then
            ' escalar por porcentaje
            Dim porcentaje As Integer = 60
            ' Multiplying by the Single 0.6 and storing the result in an Integer rounds it, so a
            ' width of 333 gives 199.8, stored as 200.
            Dim nuevoAncho As Integer = Imagen.Width * CSng(porcentaje / 100)
            Dim nuevoAlto As Integer = Imagen.Height * CSng(porcentaje / 100)
            nuevaImagen = New Bitmap(nuevoAncho, nuevoAlto, Imagen.PixelFormat)
            nuevaImagen.SetResolution(Imagen.HorizontalResolution, Imagen.VerticalResolution)

            Dim graficoEscala As Graphics = Graphics.FromImage(nuevaImagen)
            ' Bicubic interpolation is used when the whole source rectangle is drawn into the
            ' smaller target.
            graficoEscala.InterpolationMode = InterpolationMode.HighQualityBicubic
            graficoEscala.DrawImage(Imagen, New Rectangle(0, 0, nuevoAncho, nuevoAlto), New Rectangle(0, 0, Imagen.Width, Imagen.Height), GraphicsUnit.Pixel)
            graficoEscala.Dispose()
        End If

        Return nuevaImagen
    End Function

    Function Sesgar(ByVal Imagen As Bitmap) As Bitmap
        ' efecto sesgar
        'http://vb.net-informations.com/communications/vb-graphics-skewing-image.htm

        ' Shearing displaces the image horizontally by the number of pixels
        ' specified on horizontalDisplacement.
        Dim destinationPoints() As Point
        Dim horizontalDisplacement As Integer = -10
        ' create the triangle's vertices
        Dim x As Integer = 0
        Dim y As Integer = 0

        ' A negative displacement moves the top-left corner to the right. With -10, x = 10 and y =
        ' 0, so the points are (10, 0), (Width, 0) and (0, Height): the top edge is 10 pixels
        ' shorter and the picture leans left going down. A positive value keeps the top at 0 and
        ' moves the lower-left corner right instead.
        If horizontalDisplacement >= 0 Then
            x = 0
            y = horizontalDisplacement
        Else
            x = -horizontalDisplacement
            y = 0
        End If

        ' our new image
        Dim bmp As New Bitmap(Imagen)

        'the three destination points which define the triangle
        destinationPoints = New Point() {New Point(x, 0), New Point(bmp.Width, 0), New Point(y, bmp.Height)}

        ' The draw goes onto the copy, so the strip the parallelogram leaves uncovered still shows
        ' the original picture.
        Dim g As Graphics = Graphics.FromImage(bmp)

        ' triangle will be drawn on bitmap
        g.DrawImage(Imagen, destinationPoints)
        Return bmp
    End Function

    'http://www.daniweb.com/software-development/vbnet/threads/181068
    'http://www.c-sharpcorner.com/UploadFile/mahesh/WPFImaging11262008060546AM/WPFImaging.aspx?ArticleID=6d608334-2c51-464f-95b9-8b952cd37be8
    Function Shear(ByVal Imagen As Bitmap) As Bitmap
        'http://msdn.microsoft.com/en-us/library/system.drawing.imaging.colormatrix.aspx
        Dim matrix()() As Single = {New Single() {1, 0, 0, 0, 0},
                                    New Single() {0, 1, 0, 0, 0},
                                    New Single() {0.5, 0, 1, 0, 0},
                                    New Single() {0, 0, 0, 1, 0},
                                    New Single() {0, 0, 0, 0, 1}}

        ' Only colours change: the matrix is the identity except that blue adds half its value to
        ' red, R' = R + 0.5B, as in RecorteDeColor, so (100, 50, 200) becomes (200, 50, 200). The
        ' caller's bitmap is drawn into and returned.
        Dim cMatrix As New System.Drawing.Imaging.ColorMatrix(matrix)
        Dim ati As New System.Drawing.Imaging.ImageAttributes()

        ati.SetColorMatrix(cMatrix,
                            System.Drawing.Imaging.ColorMatrixFlag.Default,
                            System.Drawing.Imaging.ColorAdjustType.Default)

        Dim grafico As Graphics = System.Drawing.Graphics.FromImage(Imagen)

        grafico.DrawImage(Imagen,
                          New Rectangle(0,
                                        0,
                                        Imagen.Width,
                                        Imagen.Height),
                          0,
                          0,
                          Imagen.Width,
                          Imagen.Height,
                          GraphicsUnit.Pixel, ati)

        Return Imagen
    End Function

#End Region

End Class
