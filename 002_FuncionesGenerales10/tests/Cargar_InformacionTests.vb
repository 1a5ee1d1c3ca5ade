''' <summary>
''' Checks the Cargar_Informacion lists, which come back as DataSets rather than filled controls.
''' Filas reads the first two columns of the first table as "value=text". These ranges match the
''' DropDownList ones, but the row counts and positions differ in places.
''' </summary>
Public Class Cargar_InformacionTests
    Inherits PruebaBase

    Private ReadOnly c As New Cargar_Informacion

    Private Shared Function Filas(ByVal ds As DataSet) As String()
        Return ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString & "=" & r(1).ToString).ToArray()
    End Function

    <Fact>
    Public Sub ListasDeFechaYHoraComoDataSet()
        Dim minutos = Filas(c.Llenar_Minuto(True, False, "--Minuto--"))
        Assert.Equal(61, minutos.Length)
        Assert.Equal({"0=--Minuto--", "00=00"}, minutos.Take(2))
        Assert.Equal("59=59", minutos.Last())

        Dim horas = Filas(c.Llenar_Horas(False, True, True, False, ""))
        ' There are 46 half-hour rows, and 11:30 AM sits at index 21, so the first row is 01:00
        ' and the last one, at index 45, is 23:30.
        Assert.Equal(46, horas.Length)
        Assert.Equal({"1500=03:00 PM", "1530=03:30 PM"}, horas.Skip(28).Take(2))
        Assert.Equal({"1130=11:30 AM", "1200=12:00 PM"}, horas.Skip(21).Take(2))
        ' The hourly 24-hour form has 23 rows here.
        Assert.Equal(23, Filas(c.Llenar_Horas(True, False, True, False, False, "")).Length)
        Assert.Equal(12, Filas(c.Llenar_Horas(False, False, False, False, "")).Length)

        ' February 2023 is not a leap month, so the last day is 28.
        Assert.Equal("28=28", Filas(c.Llenar_Dia_Actual(False, 2, 2023, False, "")).Last())
        Assert.Equal(32, Filas(c.Llenar_Dia(True, "--Dia--")).Length)
        Assert.Equal("9=SEPTIEMBRE", Filas(c.Llenar_Mes(5, False, ""))(8))
        Assert.Equal({(Now.Year - 1) & "=" & (Now.Year - 1), Now.Year & "=" & Now.Year, (Now.Year + 1) & "=" & (Now.Year + 1)},
                     Filas(c.Llenar_Anio(Now.Year - 1, 1, False, "")))
        ' Values here are the month number without padding, so December is "12" and January is
        ' "1".
        Assert.Equal({"12=Dic/2024", "1=Ene/2025"}, Filas(c.Llenar_Mes_Anio(New Date(2024, 12, 1), 2, "/", "1", False, "")))
    End Sub
End Class
