''' <summary>
''' Checks file logging and folder creation inside a temporary working folder that is removed
''' afterwards. EnviaTextoLog returns "1" when the write succeeds. In its default form it builds a
''' dated path from a process name and a file name, and in its other form it takes the full path.
''' </summary>
Public Class FuncionesArchivosTests
    Inherits PruebaBase

    <Fact>
    Public Sub EnviaTextoLog_TresFormas()
        EnCarpetaTemporal(
            Sub(temporal)
                Dim log As New FuncionesArchivosLog
                Assert.Equal("1", log.EnviaTextoLog("primera", "proc", "bitacora"))
                Assert.Equal("1", log.EnviaTextoLog("segunda", "proc", "bitacora", True))
                Dim sMesNombre = StrConv(MonthName(Now.Month), VbStrConv.ProperCase)
                ' The default path is C:\LOGS\process\year\MM-MonthName\name_dd.txt.
                Dim fechado = "C:\LOGS\proc\" & Now.Year & "\" & Now.ToString("MM") & "-" & sMesNombre & "\bitacora_" & Now.ToString("dd") & ".txt"
                Dim lineas = File.ReadAllLines(fechado)
                Assert.Equal(2, lineas.Length)
                Assert.Equal("primera", lineas(0))
                ' With the fourth argument True, each line is prefixed with the time as HH:mm:ss
                ' followed by " ==> ".
                Assert.Matches("^\d\d:\d\d:\d\d ==> segunda$", lineas(1))

                Dim ruta = Path.Combine(temporal, "libre.txt")
                Assert.Equal("1", log.EnviaTextoLog("uno", "", ruta, False, False))
                Assert.Equal("1", log.EnviaTextoLog("dos", "", ruta, True, False))
                Assert.Equal("uno", File.ReadAllLines(ruta)(0))
                Assert.Matches("^\d\d:\d\d:\d\d ==> dos$", File.ReadAllLines(ruta)(1))
                ' When the full path names a folder that does not exist, the call fails instead of
                ' creating the folder.
                Assert.NotEqual("1", log.EnviaTextoLog("x", "", Path.Combine(temporal, "no existe", "log.txt"), False, False))
            End Sub)
    End Sub

    <Fact>
    Public Sub VerificarCarpetasCreaCadaNivel()
        EnCarpetaTemporal(
            Sub(temporal)
                Dim d As New FuncionesDirectorios
                ' The path is relative to the working directory. Each level is created, and
                ' calling again with the same path still returns "1".
                Assert.Equal("1", d.VerificarCarpetas("raiz\uno\dos"))
                Assert.True(Directory.Exists("raiz\uno"))
                Assert.True(Directory.Exists("raiz\uno\dos"))
                Assert.Equal("1", d.VerificarCarpetas("raiz\uno\dos"))
                File.WriteAllText("raiz\archivo", "")
                ' A file standing in the path where a folder should be makes the call fail.
                Assert.NotEqual("1", d.VerificarCarpetas("raiz\archivo\sub"))
            End Sub)
    End Sub
End Class
