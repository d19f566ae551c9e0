' Aplica un efecto de EfectosImagen a una imagen:
'   Example.exe <efecto> <entrada.png> <salida.png> [argumento entero]
Module Program

    Function Main(ByVal args() As String) As Integer
        If args.Length < 3 Then
            Console.Error.WriteLine("Uso: Example <efecto> <entrada.png> <salida.png> [argumento entero]")
            ' Exit code 2 marks wrong usage; every other failure returns 1 and success returns 0.
            Return 2
        End If
        ' DeclaredOnly limits the lookup to public instance methods written on EfectosImagen
        ' itself, so inherited ones such as ToString are not accepted as effects.
        Dim efecto = GetType(EfectosImagen.EfectosImagen).GetMethod(args(0), Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.DeclaredOnly)
        If efecto Is Nothing Then
            Console.Error.WriteLine("Efecto desconocido: " & args(0))
            Return 1
        End If
        If Not File.Exists(args(1)) Then
            Console.Error.WriteLine("No existe el archivo: " & args(1))
            Return 1
        End If
        Try
            ' Se carga del archivo: en Mono, RotateFlip no voltea una copia hecha con New Bitmap(imagen).
            Dim imagen As New Bitmap(args(1))
            Dim argumentos As New List(Of Object) From {imagen}
            ' The optional integer goes after the image; non-numeric text makes CInt throw, which
            ' the Catch reports.
            If args.Length > 3 Then argumentos.Add(CInt(args(3)))
            Dim resultado As Bitmap = efecto.Invoke(New EfectosImagen.EfectosImagen(), argumentos.ToArray())
            resultado.Save(args(2), Imaging.ImageFormat.Png)
            Console.WriteLine(args(0) & ": " & args(2) & " (" & resultado.Width & "x" & resultado.Height & ")")
            Return 0
        Catch ex As Exception
            ' Invoke wraps an effect's own exception in TargetInvocationException, so the inner
            ' one carries the useful message.
            If ex.InnerException IsNot Nothing Then ex = ex.InnerException
            Console.Error.WriteLine("Error en " & args(0) & ": " & ex.Message)
            Return 1
        End Try
    End Function

End Module
