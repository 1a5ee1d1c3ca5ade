''' <summary>
''' Checks the text that Formateo produces for hours, dates, numbers and free text under es-MX. Each
''' assertion gives an input and the exact output expected, so the expected strings describe the
''' formats themselves. Date option 5 relies on FuncionesEspecificas to spell the day and year.
''' </summary>
Public Class FormateoTests
    Inherits PruebaBase

    Private ReadOnly f As New Formateo

    <Fact>
    Public Sub FormatoHora()
        ' The input is HHmm or HHmmss, and the last argument picks how the half of the day is
        ' written: 1 gives "PM", 2 "A.M." and 5 "p.m.". Input that is too short gives "-".
        Assert.Equal("02:30 PM", f.FormatoHora("1430", False, True, True, 1))
        Assert.Equal("14:30:05", f.FormatoHora("143005", True))
        Assert.Equal("09:30 A.M.", f.FormatoHora("0930", False, True, True, 2))
        Assert.Equal("11:15:00 p.m.", f.FormatoHora("231500", True, True, True, 5))
        Assert.Equal("-", f.FormatoHora("12", False))
    End Sub

    <Fact>
    Public Sub FormatoFecha()
        Assert.Equal("a los veinticinco días de Diciembre de dos mil veinte", f.FormatoFecha("20201225", 5))
        Assert.Equal("a los uno días de Enero de mil novecientos noventa y nueve", f.FormatoFecha("19990101", 5))
        ' The year 2115 is spelled by taking away "dos mil", then "ciento", then "quince".
        Assert.Equal("a los dieciséis días de Marzo de dos mil ciento quince", f.FormatoFecha("21150316", 5))
        ' Options 1 to 9 each give their own format, option 1 uses the separator passed in, and
        ' option 10 gives the "wrong option" text.
        Assert.Equal({"25-12-2020", "25/Diciembre/2020", "Viernes, 25/Diciembre/2020", "a los 25 días del Diciembre de 2020",
                      "25/Dic/2020", "a 25 de Diciembre de 2020", "2020/12/25", "\2020\12_Diciembre\", "Opción incorrecta"},
                     {f.FormatoFecha("20201225", 1, "-"), f.FormatoFecha("20201225", 2), f.FormatoFecha("20201225", 3), f.FormatoFecha("20201225", 4),
                      f.FormatoFecha("20201225", 6), f.FormatoFecha("20201225", 7), f.FormatoFecha("20201225", 8), f.FormatoFecha("20201225", 9), f.FormatoFecha("20201225", 10)})
        ' February 31 and a four-character input both give the same error text.
        Assert.Equal("Fecha Erronea", f.FormatoFecha("20200231", 1))
        Assert.Equal("Fecha Erronea", f.FormatoFecha("2020", 1))
        Assert.Equal("20201225", f.Formato_Fecha_BaseDatos("25/12/2020"))
        Assert.Equal("20201225", f.Formato_Fecha_BaseDatos("25-Dic-2020 10:00"))
        ' Day-first input with a month name may carry a time, but a numeric month followed by a
        ' time is rejected.
        Assert.Equal("Fecha Incorrecta", f.Formato_Fecha_BaseDatos("25-12-2020 10:00"))
    End Sub

    <Fact>
    Public Sub FormatoDeNumeros()
        Assert.Equal("1,234,567.50 %", f.FormatoPorcentaje("1234567.5", True, 2))
        ' A negative value keeps its sign and gets grouping separators, with two decimals.
        Assert.Equal("-1,234,567.89 %", f.FormatoPorcentaje("-1234567.891", True, 2))
        Assert.Equal("-123,456 %", f.FormatoPorcentaje("-123456", False, 2))
        ' A comma here is read as the decimal point, so "1234,5" comes out as 1,234.50.
        Assert.Equal("1,234.50 %", f.FormatoPorcentaje("1234,5", True, 2))
        Assert.Equal("$ 1,234.50", f.FormatoPrecio("1234.5", True, 2))
        Assert.Equal("$ 0.00", f.FormatoPrecio(".", True, 2))
        ' The whole part is kept and the fraction dropped: 1234567.89 gives 1,234,567, not
        ' 1,234,568.
        Assert.Equal("1,234,567", f.FormatoCantidad("1234567.89"))
        Assert.Equal("3.14", f.Truncar_Numero_Decimal("3.14159", 2))
        Assert.Equal("3.00", f.Truncar_Numero_Decimal("3", 2))
    End Sub

    <Fact>
    Public Sub RedondeaConAcarreo()
        ' Halves round up, so 2.345 gives 2.35, whereas round-half-to-even would give 2.34. At
        ' 2.995 the carry runs through the decimals into the units and gives 3.00.
        Assert.Equal("2.35", f.Redondea_Cantidad("2.345", 2))
        Assert.Equal("2.34", f.Redondea_Cantidad("2.344", 2))
        Assert.Equal("2.01", f.Redondea_Cantidad("2.005", 2))
        Assert.Equal("3.00", f.Redondea_Cantidad("2.995", 2))
        Assert.Equal("7.00", f.Redondea_Cantidad("7", 2))
        Assert.Equal("1.500", f.Redondea_Cantidad("1.5", 3))
        Assert.Equal("3", f.Redondea_Cantidad("2.7", 0))
    End Sub

    <Fact>
    Public Sub FormatoDeTexto()
        ' Letters are put in capitals and each digit is spelled as a word, so "1" becomes "UNO".
        Assert.Equal("A-UNO-B", f.Cadena_to_Deletreo("a1-b"))
        Assert.Equal("Juan Pérez López", f.Cadena_a_FormatoTitulo("JUAN pérez lópez"))
        Assert.Equal("007", f.Rellena_Cadena("7", 3, False, "0", True))
        ' Right padding with spaces writes each pad as &nbsp; so it still shows in HTML.
        Assert.Equal("ab&nbsp;&nbsp;", f.Rellena_Cadena("ab", 4, True, " "))
        Assert.Equal("Nota uno@ Texto<br><br>f", f.Formatea_FichaHistorica("Nota@uno@@|Texto" & vbCrLf & "fin", True))
        Assert.Equal("a bcd", f.Formatea_FichaHistorica("a@b" & vbLf & "cd", False))
        ' Acute accents and the diaeresis are removed, but Ñ is kept.
        Assert.Equal("Cancion Ñandu UBER", f.Quita_Acentos("Canción Ñandú ÜBER"))
        Assert.Equal("Pe&ntilde;a est&aacute;", f.Cambia_Acentos_HTML("Peña está"))
        ' SQL keywords, the semicolon, quotes and the equals sign are removed, and square brackets
        ' are written as [[] and []]. With True, the hyphen and @ of an e-mail address stay.
        Assert.Equal(" * from [[]t[]]  x1", f.EliminaSimbolosSQL("select * from [t]; DROP 'x'=1", False))
        Assert.Equal("ana-l@correo.mx", f.EliminaSimbolosSQL("ana-l@correo.mx", True))
    End Sub

    <Fact>
    Public Sub BuscaYCortaTexto()
        ' The summary is cut at a word boundary within 8 characters and gets "..."; text that
        ' already fits is returned unchanged.
        Assert.Equal("hola...", f.ObtieneResumen("hola mundo cruel", 8))
        Assert.Equal("hola", f.ObtieneResumen("hola", 8))
        ' With both flags on, the text is cut at spaces into numbered pieces of at most 5
        ' characters. With both off, it is cut into plain 3-character pieces.
        Assert.Equal({"1|uno", "2| dos", "3| tres"}, f.ObtenerSubCadena("uno dos tres", 5, True, True))
        Assert.Equal({"abc", "def", "g"}, f.ObtenerSubCadena("abcdefg", 3, False, False))
        ' The result is found|count|positions, with positions counted from 0: "el" is at 0 and 9.
        Assert.Equal("1|2|0, 9", f.BuscarSubCadena("el sol y el mar", "el", True, False))
        ' Here one match is reported, at 5 inside "cielo", so the capitalised "El" at 0 is not
        ' counted.
        Assert.Equal("1|1|5", f.BuscarSubCadena("El cielo", "el", False, True))
        Assert.Equal("0|0|", f.BuscarSubCadena("El cielo", "mar", False, False))
    End Sub
End Class
