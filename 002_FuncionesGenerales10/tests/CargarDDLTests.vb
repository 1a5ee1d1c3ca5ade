''' <summary>
''' Checks how CargarDDL fills a DropDownList from each kind of range: minutes, hours, days, months,
''' years, month-year pairs, DataSet columns and grid columns. The tests reuse one CargarDDL and one
''' list, and Textos turns each item into "Text=Value" so whole runs of items can be compared at
''' once. Several fills in a row on the same list leave only the last fill's item count, so each
''' call starts from an empty list. The list is replaced only where a selected value would get in
''' the way of the next fill.
''' </summary>
Public Class CargarDDLTests
    Inherits PruebaBase

    Private ReadOnly c As New CargarDDL
    Private ddl As New DropDownList

    Private Function Textos() As String()
        Return ddl.Items.Cast(Of ListItem).Select(Function(i) i.Text & "=" & i.Value).ToArray()
    End Function

    <Fact>
    Public Sub MinutosYHoras()
        c.LlenarDDL_Minuto(ddl, True, True, "--Minuto--")
        ' The minute list has 61 items: the prompt with value 0, then 00 to 59, where each item's
        ' text and value are both "NN Minutos".
        Assert.Equal(61, ddl.Items.Count)
        Assert.Equal({"--Minuto--=0", "00 Minutos=00 Minutos"}, Textos().Take(2))
        Assert.Equal("59 Minutos", ddl.Items(60).Value)

        c.LlenarDDL_Horas(ddl, False, True, True, False, "")
        ' The half-hour 12-hour list holds two items per hour, so an item's index is hour × 2 plus
        ' one for the half hour. Index 24 is 12:00 PM and index 28 is 14:00, which is shown as
        ' 02:00 PM. Values stay in 24-hour HHmm form.
        Assert.Equal(48, ddl.Items.Count)
        Assert.Equal({"12:00 AM=0000", "12:30 AM=0030"}, Textos().Take(2))
        Assert.Equal({"12:00 PM=1200", "12:30 PM=1230"}, Textos().Skip(24).Take(2))
        Assert.Equal({"02:00 PM=1400", "02:30 PM=1430"}, Textos().Skip(28).Take(2))

        ' This overload takes six arguments and gives one item per hour in 24-hour form, from
        ' 00:00 to 23:00, with "Horas" in the text.
        c.LlenarDDL_Horas(ddl, True, False, True, True, False, "")
        Assert.Equal(24, ddl.Items.Count)
        Assert.Equal("00:00 Horas=0000", Textos().First())
        Assert.Equal("23:00 Horas=2300", Textos().Last())

        c.Llenar_Horas(ddl, False, False, False, False, True, "--Hora--")
        Assert.Equal({"--Hora--=0", "01=01"}, Textos().Take(2))
        Assert.Equal("12=12", Textos().Last())
    End Sub

    <Fact>
    Public Sub DiasMesesYAnios()
        ' February 2024 is a leap month, so the last day is 29.
        c.LlenarDDL_Dia_Actual(ddl, False, 2, 2024, False, "")
        Assert.Equal("29=29", Textos().Last())
        c.LlenarDDL_Dia_Actual(ddl, True, Now.Month, Now.Year, False, "")
        ' Starting from today leaves the days in the month minus today plus one; on the 10th of a
        ' 30-day month that is 21 items.
        Assert.Equal(Date.DaysInMonth(Now.Year, Now.Month) + 1 - Now.Day, ddl.Items.Count)
        c.LlenarDDL_Dia(ddl, True, "--Dia--")
        Assert.Equal(32, ddl.Items.Count)

        c.LlenarDDL_Mes(ddl, 2, False, "")
        Assert.Equal(12, ddl.Items.Count)
        ' With no prompt, index 8 is September. Format 2 gives the three-letter name and format 5
        ' gives the full name in capitals, and the value is always the two-digit month.
        Assert.Equal("Sep=09", Textos()(8))
        c.LlenarDDL_Mes(ddl, 5, False, "")
        Assert.Equal("SEPTIEMBRE=09", Textos()(8))

        ' Starting three years back and going two ahead covers now − 3 to now + 2, which is six
        ' years, so item 5 holds now + 2.
        c.LlenarDDL_Anio(ddl, Now.Year - 3, 2, False, "")
        Assert.Equal(6, ddl.Items.Count)
        Assert.Equal((Now.Year + 2).ToString, ddl.Items(5).Value)
        c.LlenarDDL_Anio(ddl, Now.Year + 1, 2, False, "")
        ' A start year after the current year gives one message item with value 0 instead of a
        ' range.
        Assert.Equal({"Año Inicial supera la Fecha actual=0"}, Textos())

        c.LlenarDDL_Mes_Anio(ddl, New Date(2024, 11, 15), 4, "-", "2", False, "")
        ' Three months starting in November 2024 run into January 2025. The text is the month
        ' name, the separator and the year, and the value is the two-digit month.
        Assert.Equal({"Noviembre-2024=11", "Diciembre-2024=12", "Enero-2025=01"}, Textos())
        c.LlenarDDL_Mes_Anio(ddl, New Date(2024, 1, 31), 3, " ", "1", True, "--", True, True)
        ' The two extra flags add the prompt first, count backwards from January into December
        ' 2023, use capitalised abbreviations and make each value yyyyMM.
        Assert.Equal({"--=0", "ENE 2024=202401", "DIC 2023=202312"}, Textos())
        c.Proceso_LlenarDDL_Mes_Anio(ddl, New Date(2024, 1, 31), 1, "/", "1", False, "", False, False)
        Assert.Equal({"01/2024=01", "02/2024=02"}, Textos())
    End Sub

    <Fact>
    Public Sub LlenaDesdeDataSetPorNombreEIndice()
        c.Llenar_Info_De_DataSet(ddl, Estados(), "Estados", "Id", "Nombre", True, True, True, "--Seleccione--", "")
        ' Filling by table name with sorting on gives the items in name order, with the prompt
        ' added last and selected.
        Assert.Equal({"Aguascalientes=2", "Colima=3", "Jalisco=1", "--Seleccione--=0"}, Textos())
        Assert.Equal("0", ddl.SelectedValue)

        ' A list that keeps a selected value rebinds only to items that hold it, so each fill takes a new list.
        ddl = New DropDownList
        c.Llenar_Info_De_DataSet(ddl, Estados(), "0", "Id", "Nombre", False, False, False, "", "3")
        Assert.Equal({"Jalisco=1", "Aguascalientes=2", "Colima=3"}, Textos())
        Assert.Equal("3", ddl.SelectedValue)
        ' With no prompt and no value to select, nothing is selected, so the same list fills again.
        ddl = New DropDownList
        c.Llenar_Info_De_DataSet(ddl, Estados(), "0", "Id", "Nombre", False, False, False, "", "")
        c.Llenar_Info_De_DataSet(ddl, Estados(), "0", "Id", "Nombre", False, False, False, "", "")
        ' Two identical fills leave three items, not six.
        Assert.Equal({"Jalisco=1", "Aguascalientes=2", "Colima=3"}, Textos())

        ddl = New DropDownList
        c.Llenar_Info_De_DataSet(ddl, Estados(), "Estados", "Clave", "Nombre", True, False, True, "--", "")
        ' A value field that is not in the table adds a last item naming the missing field, with
        ' value 0.
        Assert.Equal("No Existe campo:Clave=0", Textos().Last())
    End Sub

    <Fact>
    Public Sub LlenaParaBuscarConLasColumnasDeLaRejilla()
        Dim gv = Rejilla(Estados().Tables(0), False)
        gv.Columns.Add(New BoundField With {.DataField = "Sel", .HeaderText = "Oculta", .SortExpression = "Sel", .Visible = False})
        gv.Columns.Add(New BoundField With {.DataField = "Sel", .HeaderText = "Sin orden"})
        c.LlenarDDLParaBuscar(ddl, gv)
        Assert.Equal({"--Todos--=--Todos--", "Clave=Id", "Nombre=Nombre"}, Textos())
    End Sub
End Class
