''' <summary>
''' Checks OperacionDataSet, which builds, fills, filters, sorts and marks DataSets. Columna joins
''' one field of either DataRows or DataRowViews, because sorting returns views. The later steps of
''' CambiaDataSets work on the same DataSet with a duplicate Id 1 added, so their expected order
''' depends on the earlier steps. Marking passes checks between a grid and the Sel field both ways.
''' </summary>
Public Class OperacionDataSetTests
    Inherits PruebaBase

    Private ReadOnly o As New OperacionDataSet

    Private Shared Function Columna(ByVal filas As IEnumerable, ByVal sCampo As String) As String
        Return String.Join(",", filas.Cast(Of Object).Select(Function(f) If(TypeOf f Is DataRowView, CType(f, DataRowView)(sCampo), CType(f, DataRow)(sCampo)).ToString))
    End Function

    <Fact>
    Public Sub CreaYLlenaDataSets()
        Dim ds = o.Crear_DataSet_Arreglo({"Id|I", "Nombre|S"})
        o.LlenaInfo_DataSet_Arreglo(ds, {"Id|7abc|I", "Nombre|Ana|S"})
        o.LlenaInfo_DataSet_Arreglo(ds, {"Id|8|I", "Nombre|Luis|s"})
        Assert.Equal(GetType(Integer), ds.Tables(0).Columns("Id").DataType)
        ' The value "7abc" is stored as 7 in the Integer column.
        Assert.Equal("7,8", Columna(ds.Tables(0).Rows, "Id"))
        Assert.Equal("Ana,Luis", Columna(ds.Tables(0).Rows, "Nombre"))
        ' An entry without its type part throws, both when building and when filling.
        Assert.ThrowsAny(Of Exception)(Function() o.Crear_DataSet_Arreglo({"Id|I", "Nombre"}))
        Assert.ThrowsAny(Of Exception)(Function() o.LlenaInfo_DataSet_Arreglo(ds, {"Id|9"}))
        Assert.ThrowsAny(Of Exception)(Function() o.Crear_DataSet_String("Id|I¬Nombre"))

        ' The string form separates entries with ¬ instead of passing an array.
        ds = o.Crear_DataSet_String("Id|I¬Nombre|S")
        o.LlenaInfo_DataSet_String(ds, "Id|3|I¬Nombre|Eva|S")
        o.LlenaInfo_DataSet_String(ds, "Id|4|I¬Nombre|Noe|S")
        Assert.Equal("Eva,Noe", Columna(ds.Tables(0).Rows, "Nombre"))
        Assert.ThrowsAny(Of Exception)(Function() o.LlenaInfo_DataSet_String(ds, "Id|5"))
        ' LimpiarDataSet empties table 0.
        Assert.Equal(0, o.LimpiarDataSet(ds, 0).Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub CambiaDataSets()
        ' Only rows whose Sel holds "True" are imported; naming a field that does not exist
        ' throws.
        Dim ds = o.ImportarSeleccionadosDeDataSet(Estados(), "Estados", "True", "Sel")
        Assert.Equal("Aguascalientes", Columna(ds.Tables(0).Rows, "Nombre"))
        Assert.ThrowsAny(Of Exception)(Function() o.ImportarSeleccionadosDeDataSet(Estados(), "Estados", "True", "Marca"))

        ds = Estados()
        ds.Tables(0).Rows.Add(1, "Jalisco otra vez", True)
        ' The duplicate Id 1 is dropped and the first occurrence kept, so the order stays 1,2,3.
        Assert.Equal("1,2,3", Columna(o.FiltradoNoRepetidosEnDataSet(ds, "Estados", "Id").Tables(0).Rows, "Id"))

        Dim gv As New GridView
        ' OrdenarEnDataSet reads the sort from the grid's "SortExpr" attribute.
        gv.Attributes("SortExpr") = "Nombre DESC"
        Assert.Equal("Jalisco otra vez,Jalisco,Colima,Aguascalientes", Columna(o.OrdenarEnDataSet(ds, "0", gv), "Nombre"))
        Assert.Equal("Aguascalientes,Colima,Jalisco,Jalisco otra vez", Columna(o.OrdenaColumnaEnDataSet(ds, "Estados", "Nombre", True), "Nombre"))

        o.EliminarElementoEnDataSet(ds, "Estados", "Id", "1")
        ' Only the first row with Id 1 is removed, and the later duplicate stays at the end.
        Assert.Equal("2,3,1", Columna(ds.Tables(0).Rows, "Id"))

        ' A null key is one more value, whether kept or passed over.
        ds = Estados()
        ds.Tables(0).Rows(0)("Nombre") = DBNull.Value
        Assert.Equal(3, o.FiltradoNoRepetidosEnDataSet(ds, "0", "Nombre").Tables(0).Rows.Count)
        o.EliminarElementoEnDataSet(ds, "0", "Nombre", "Colima")
        Assert.Equal("1,2", Columna(ds.Tables(0).Rows, "Id"))
    End Sub

    <Fact>
    Public Sub MarcaSeleccionesEntreRejillaYDataSet()
        Dim ds = Estados()
        Dim gv = Rejilla(ds.Tables(0), False)
        Marca(gv.Rows(0)).Checked = True
        o.MarcarSeleccionadosEnDataSet(ds, "Estados", "Id", "Sel", gv, 0, 1, 1)
        ' The grid's check in row 0 (column 1, control type 1) is copied into Sel, and the other
        ' rows become False.
        Assert.Equal("True,False,False", Columna(ds.Tables(0).Rows, "Sel"))

        Dim otra = Estados()
        o.MarcarSeleccionadosEnDataGrid(otra, "Estados", "Id", "Sel", gv, 0, 1, 1)
        ' The grid is set from otra's Sel, which clears the manual check on row 0 and checks
        ' Aguascalientes. The table's RowFilter is left empty afterwards.
        Assert.Equal({False, True, False}, gv.Rows.Cast(Of GridViewRow).Select(Function(r) Marca(r).Checked))
        Assert.Equal("", otra.Tables(0).DefaultView.RowFilter)

        Dim radios = Rejilla(Estados().Tables(0), True)
        ' Type 2 reads radio buttons, and ds's Sel is True,False,False after the first step, so
        ' row 0 gets checked.
        o.MarcarSeleccionadosEnDataGrid(ds, "0", "Id", "Sel", radios, 0, 1, 2)
        Assert.True(CType(radios.Rows(0).Cells(1).Controls(1), RadioButton).Checked)
    End Sub
End Class
