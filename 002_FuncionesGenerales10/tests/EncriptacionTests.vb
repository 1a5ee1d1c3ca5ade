''' <summary>
''' Checks that the Encriptacion methods round-trip. Mode 1 transforms the text and mode 2 turns the
''' result back into the original. The URL form must produce text free of characters that carry
''' meaning in a query string or in markup. Password generation is checked for length, alphabet and
''' the empty case, and a degenerate base must not hang. The secure parameter string must fail as
''' soon as one digit changes.
''' </summary>
Public Class EncriptacionTests
    Inherits PruebaBase

    Private ReadOnly e As New Encriptacion

    <Fact>
    Public Sub EncriptaYDesencripta()
        Dim texto = "Hola Mundo, año 2024"
        Dim basico = e.Encripta_Basico(texto, 1)
        Assert.NotEqual(texto, basico)
        Assert.Equal(texto, e.Encripta_Basico(basico, 2))

        Dim numerico = e.Encripta_Medio(texto, 1, True)
        ' With the numeric flag, the medium transform outputs only digits.
        Assert.Matches("^\d+$", numerico)
        Assert.Equal(texto, e.Encripta_Medio(numerico, 2, True))
        Dim textual = e.Encripta_Medio(texto, 1, False)
        Assert.NotEqual(texto, textual)
        Assert.Equal(texto, e.Encripta_Medio(textual, 2, False))

        Dim url As New EncriptacionURLWEB
        Dim parametros = "id=15&nombre=José/<b>+50%"
        Dim cifrada = url.EncriptarURL(parametros, 1)
        ' The sample holds &, /, <, >, + and % plus an accented letter, so the round trip covers
        ' each character the result must avoid.
        Assert.DoesNotMatch("[&#<>/+%""]", cifrada)
        Assert.Equal(parametros, url.EncriptarURL(cifrada, 2))
    End Sub

    <Fact>
    Public Sub GeneraContrasenaDeLetrasYDigitos()
        Dim sBase = "Contraseña base del usuario 2024"
        Assert.Matches("^[A-Za-z0-9]{8}$", e.F_GenerarContrasena(sBase, 8, True))
        ' The last flag allows lower case; with False the password is upper case letters and
        ' digits only.
        Assert.Matches("^[A-Z0-9]{10}$", e.F_GenerarContrasena(sBase, 10, False))
        Assert.Equal("", e.F_GenerarContrasena("", 8, True))

        ' A one-letter base often cleans down to one character; each call must still end.
        Dim cortas = Threading.Tasks.Task.Run(Sub()
                                                  For i = 1 To 300
                                                      e.F_GenerarContrasena("x", 8, True)
                                                  Next
                                              End Sub)
        Assert.True(cortas.Wait(20000))
    End Sub

    <Fact>
    Public Sub CadenaDeParametrosSegura()
        Dim cadena = e.Genera_Cadena_Parametros_FormaSegura("id=15&nombre=Ana")
        ' Results come back as "1|" followed by the data on success, or "0|" followed by a
        ' message.
        Assert.Equal("1|id=15&nombre=Ana", e.Verifica_Cadena_Parametros_FormaSegura(cadena))
        Assert.Equal("1|Ana", e.Obtener_Informacion_de_Cadena_Parametros(cadena, "nombre"))
        Assert.Equal("1|15", e.Obtener_Informacion_de_Cadena_Parametros(cadena, "id"))
        Assert.Equal("0|Campo No Existe", e.Obtener_Informacion_de_Cadena_Parametros(cadena, "edad"))

        ' The digit at index 30 is replaced with a different one, 8 if it was 9 and 9 otherwise,
        ' so the string always changes.
        Dim alterada = cadena.Substring(0, 30) & If(cadena(30) = "9"c, "8", "9") & cadena.Substring(31)
        Assert.Equal("0|Cadena Invalida", e.Verifica_Cadena_Parametros_FormaSegura(alterada))
        Assert.Equal("0|Cadena Invalida", e.Obtener_Informacion_de_Cadena_Parametros(alterada, "nombre"))
    End Sub
End Class
