''' <summary>
''' Checks the searches in FuncionesConObjetos against the Estados data. BuscarInformacion filters a
''' table and rebinds a GridView, returning "" on success or a message. BuscarInformacionDataSet and
''' its _Campos form return a DataSet with the matching rows. The table can be named or given as an
''' index, including a second table.
''' </summary>
Public Class FuncionesConObjetosTests
    Inherits PruebaBase

    Private ReadOnly f As New FuncionesConObjetos

    <Fact>
    Public Sub BuscaEnRejillaPorNombreEIndice()
        Dim ds = Estados()
        ds.Tables(0).Columns.Add("Precio", GetType(Decimal))
        ds.Tables(0).Rows(1)("Precio") = 1234.56D
        ds.Tables(0).Rows(2)("Precio") = 1234D
        Dim gv = Rejilla(ds.Tables(0), False)
        Assert.Equal("", f.BuscarInformacion(ds, "Estados", gv, "Jal", "Nombre"))
        ' Cells(2) is Nombre, because the template column sits at index 1.
        Assert.Equal("Jalisco", gv.Rows.Cast(Of GridViewRow).Single().Cells(2).Text)
        ' Text formatted as currency, "$1,234.56", still matches the decimal 1234.56 in row Id 2,
        ' and the 1234 in Colima's row is not matched.
        Assert.Equal("", f.BuscarInformacion(ds, "0", gv, "$1,234.56", "Precio"))
        Assert.Equal("2", gv.Rows.Cast(Of GridViewRow).Single().Cells(0).Text)
        Assert.Equal("", f.BuscarInformacion(ds, "0", gv, "True", "Sel"))
        Assert.Equal("2", gv.Rows.Cast(Of GridViewRow).Single().Cells(0).Text)
        ' A non-numeric value searched in the integer Id column gives a message instead of a
        ' filter.
        Assert.Equal("Debe Ingresar un valor númerico", f.BuscarInformacion(ds, "0", gv, "abc", "Id"))
        ' An empty DataSet gives "No hay Datos".
        Assert.Equal("No hay Datos", f.BuscarInformacion(New DataSet, "0", gv, "Jal", "Nombre"))
    End Sub

    <Fact>
    Public Sub BuscaEnDataSet()
        ' The text is matched anywhere in the field, so "lim" finds Colima.
        Dim resultado As DataSet = f.BuscarInformacionDataSet(Estados(), "Estados", "lim", "Nombre")
        Assert.Equal("Colima", resultado.Tables(0).Rows.Cast(Of DataRow).Single()("Nombre"))
        resultado = f.BuscarInformacionDataSet(Estados(), "0", "--", "--Todos--")
        Assert.Equal(3, resultado.Tables(0).Rows.Count)
        resultado = f.BuscarInformacionDataSet(Estados(), "0", "True", "Sel")
        Assert.Equal("Aguascalientes", resultado.Tables(0).Rows.Cast(Of DataRow).Single()("Nombre"))
        Assert.Equal("No hay Datos", f.BuscarInformacionDataSet(New DataSet, "Estados", "co", "Nombre"))

        ' With True, several fields are searched; "1" finds row Id 1 through its Id, since the
        ' name "Jalisco" holds no "1".
        resultado = f.BuscarInformacionDataSet_Campos(Estados(), "Estados", "1", "Nombre, Id", True)
        Assert.Equal(1, resultado.Tables(0).Rows.Cast(Of DataRow).Single()("Id"))
        resultado = f.BuscarInformacionDataSet_Campos(Estados(), "0", "ja", "Nombre", False)
        Assert.Equal("Jalisco", resultado.Tables(0).Rows.Cast(Of DataRow).Single()("Nombre"))
        ' With False, only the start of the field matches, so "ja" finds Jalisco but "lis" finds
        ' nothing.
        resultado = f.BuscarInformacionDataSet_Campos(Estados(), "0", "lis", "Nombre", False)
        Assert.Equal(0, resultado.Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub BuscaEnLaSegundaTabla()
        ' The second table is found both by the index "1" and by its name.
        Dim resultado As DataSet = f.BuscarInformacionDataSet(EstadosEnSegundaTabla(), "1", "lim", "Nombre")
        Assert.Equal("Colima", resultado.Tables(0).Rows.Cast(Of DataRow).Single()("Nombre"))
        resultado = f.BuscarInformacionDataSet_Campos(EstadosEnSegundaTabla(), "Estados", "ja", "Nombre", False)
        Assert.Equal("Jalisco", resultado.Tables(0).Rows.Cast(Of DataRow).Single()("Nombre"))
    End Sub
End Class
