Public Class FuncionesDirectorios
    ''' <summary>
    ''' Esta función recibe la ruta que se necesita crear, ya sea una carpera raiz o varias sub - carpetas
    ''' </summary>
    ''' <param name="Ruta">Una cadena de Texto con la ruta completa que se va a crear</param>
    ''' <returns>Retorna un string con el resultado de la operación. 1 = todo OK, diferente a uno es Erroe</returns>
    Public Function VerificarCarpetas(Ruta As String) As String
        ' Returns "1" on success, or the exception message on any failure.
        Try
            Dim ruta_parcial As String, subcadenas() As String
            subcadenas = Ruta.Split("\")
            ' The path is built one segment at a time from the first segment, creating each
            ' missing level. For example, "C:\A\B" checks "C:\A" and then "C:\A\B". A path with no
            ' "\" is created as it is.
            ruta_parcial = subcadenas(0)
            If subcadenas.Length = 1 Then IO.Directory.CreateDirectory(ruta_parcial)
            For l = 1 To subcadenas.Length - 1
                ruta_parcial = ruta_parcial & "\" & subcadenas(l)
                If Not IO.Directory.Exists(ruta_parcial) Then 'Verificamos que exista la carpeta, si no existe, la creamos
                    IO.Directory.CreateDirectory(ruta_parcial)
                End If
            Next
            Return "1"
        Catch ex As Exception
            Return ex.Message

        End Try
    End Function

End Class
