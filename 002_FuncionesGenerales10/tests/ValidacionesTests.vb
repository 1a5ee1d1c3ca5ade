''' <summary>
''' Checks Validaciones: selections in grid rows, lookups and error fields in DataSets, removal of
''' nulls, and checks on amounts, text and dates. The error-DataSet tests cover two layouts: a
''' DsCancelado field, and the DS_NUMSEC and DS_TEXTO fields chosen by the True flag. In the default
''' layout an error reads as "ERROR: message" and success as "@". In the True layout the code itself
''' comes back. Checks that return arrays put a code first and a message second.
''' </summary>
Public Class ValidacionesTests
    Inherits PruebaBase

    Private ReadOnly v As New Validaciones

    <Fact>
    Public Sub VerificaSeleccionEnRejilla()
        Dim gv = Rejilla(Estados().Tables(0), False)
        ' Arguments 1 and 1 name the template column and the CheckBox type; with nothing checked
        ' the result is False.
        Assert.False(v.VerificarSeleccionEnDATAGRID(gv, 1, 1))
        ' The _Varios form counts checked rows, so 0 here and 2 once two rows are checked.
        Assert.Equal(0, v.VerificarSeleccionEnDATAGRID_Varios(gv, 1, 1, True))
        Marca(gv.Rows(0)).Checked = True
        Marca(gv.Rows(2)).Checked = True
        Assert.True(v.VerificarSeleccionEnDATAGRID(gv, 1, 1))
        Assert.Equal(2, v.VerificarSeleccionEnDATAGRID_Varios(gv, 1, 1, False))
        ' Column 0 is a bound field with no control in it, which gives -1.
        Assert.Equal(-1, v.VerificarSeleccionEnDATAGRID_Varios(gv, 0, 1, True))

        Dim radios = Rejilla(Estados().Tables(0), True)
        CType(radios.Rows(2).Cells(1).Controls(1), RadioButton).Checked = True
        ' Type 2 reads RadioButtons instead.
        Assert.True(v.VerificarSeleccionEnDATAGRID(radios, 1, 2))
        Assert.Equal(1, v.VerificarSeleccionEnDATAGRID_Varios(radios, 1, 2, False))
    End Sub

    <Fact>
    Public Sub RevisaContenidoDeDataSets()
        Dim ds = Estados()
        ' A table can be named or given as an index. A missing table, or a DataSet with no tables,
        ' gives False.
        Assert.True(v.ExisteInfoEnDATASET(ds, 0))
        Assert.True(v.ExisteInfoEnDATASET(ds, "Estados"))
        Assert.False(v.ExisteInfoEnDATASET(ds, "Otra"))
        Assert.False(v.ExisteInfoEnDATASET(New DataSet, 0))
        Assert.True(v.ExisteElementoEnDataSet(ds, "Estados", "Nombre", "Colima"))
        Assert.False(v.ExisteElementoEnDataSet(ds, "0", "Nombre", "Sonora"))
        Assert.Equal("3", v.RetornaValorEnDataSet(ds, "Estados", "Nombre", "Colima", "Id"))
        ' A value that is not found gives "--", while a return field that does not exist throws.
        Assert.Equal("--", v.RetornaValorEnDataSet(ds, "0", "Nombre", "Sonora", "Id"))
        Assert.True(v.VerificaExistenciaCampo(ds, "Estados", "Nombre"))
        Assert.False(v.VerificaExistenciaCampo(ds, "0", "Clave"))
        Assert.ThrowsAny(Of Exception)(Function() v.RetornaValorEnDataSet(ds, "0", "Nombre", "Colima", "Clave"))

        ds.Tables(0).Rows(0)("Nombre") = DBNull.Value
        ' A null in an earlier row does not stop the search from reaching Colima.
        Assert.True(v.ExisteElementoEnDataSet(ds, "0", "Nombre", "Colima"))
        Assert.Equal("3", v.RetornaValorEnDataSet(ds, "0", "Nombre", "Colima", "Id"))
    End Sub

    <Fact>
    Public Sub LeeLaSegundaTabla()
        Dim ds = EstadosEnSegundaTabla()
        Assert.True(v.ExisteElementoEnDataSet(ds, "Estados", "Nombre", "Colima"))
        Assert.Equal("3", v.RetornaValorEnDataSet(ds, "1", "Nombre", "Colima", "Id"))
    End Sub

    <Fact>
    Public Sub DataSetsDeError()
        ' Code "0" is read as an error, and its message comes back after "ERROR: ". Code "1" gives
        ' "@".
        Assert.Equal("ERROR: Sin saldo", v.Valida_Existencia_Errores(v.CreaDataSetError("0", "Sin saldo"), 0))
        Assert.Equal("@", v.Valida_Existencia_Errores(v.CreaDataSetError("1", "Sin saldo", False), 0, False))
        ' A table without the error field gets one added that reads as success, "@". Nothing gives
        ' "-1".
        Assert.Equal("@", v.Valida_Existencia_Errores(v.VerificaExistenciaCampoError(Estados()), 0))
        Assert.Equal("-1", v.Valida_Existencia_Errores(v.VerificaExistenciaCampoError(Nothing), 0))
        ' A table without the field, when it is not passed through VerificaExistenciaCampoError,
        ' gives a message naming DSCANCELADO.
        Assert.Equal("No contiene Campo de Error (DSCANCELADO)", v.Valida_Existencia_Errores(Estados(), 0))

        ' In the True layout the stored code itself comes back, "0" or "-1".
        Assert.Equal("0", v.Valida_Existencia_Errores(v.CreaDataSetError("0", "x", True), 0, True))
        Assert.Equal("-1", v.Valida_Existencia_Errores(v.CreaDataSetError("-1", "x", True), 0, True))
        Dim autonet = v.VerificaExistenciaCampoError(Estados(), True)
        ' In the True layout the added DS_TEXTO holds two spaces and the code reads "1".
        Assert.Equal("  ", autonet.Tables(0).Rows(0)("DS_TEXTO"))
        Assert.Equal("1", v.Valida_Existencia_Errores(autonet, 0, True))
    End Sub

    <Fact>
    Public Sub DataSetsDeErrorConSusCamposOEnOtraTabla()
        ' The error field is already there, empty or in a table with no rows.
        Dim ds = Estados()
        ds.Tables(0).Columns.Add("DsCancelado", GetType(String))
        ds.Tables(0).Columns.Add("DS_NUMSEC", GetType(String))
        ds.Tables(0).Columns.Add("DS_TEXTO", GetType(String))
        ' Error fields that already exist but are empty read as success, "@" or "1". With the rows
        ' removed, both layouts give "-1".
        Assert.Equal("@", v.Valida_Existencia_Errores(v.VerificaExistenciaCampoError(ds), 0))
        Assert.Equal("1", v.Valida_Existencia_Errores(v.VerificaExistenciaCampoError(ds, True), 0, True))
        ds.Tables(0).Rows.Clear()
        Assert.Equal("-1", v.Valida_Existencia_Errores(v.VerificaExistenciaCampoError(ds), 0))
        Assert.Equal("-1", v.Valida_Existencia_Errores(v.VerificaExistenciaCampoError(ds, True), 0, True))

        ' The error table is the second one.
        ds = Estados()
        ds.Tables.Add(v.CreaDataSetError("0", "Sin saldo").Tables(0).Copy())
        ' The second argument picks the table, so an error table at index 1 is read there.
        Assert.Equal("ERROR: Sin saldo", v.Valida_Existencia_Errores(ds, 1))
        ds = Estados()
        ds.Tables.Add(v.CreaDataSetError("0", "x", True).Tables(0).Copy())
        Assert.Equal("0", v.Valida_Existencia_Errores(ds, 1, True))
    End Sub

    <Fact>
    Public Sub EliminaNulos()
        Dim ds As New DataSet
        Dim dt = ds.Tables.Add("Nulos")
        dt.Columns.Add("Entero", GetType(Integer))
        dt.Columns.Add("Texto", GetType(String))
        dt.Columns.Add("Fecha", GetType(Date))
        dt.Columns.Add("Bandera", GetType(Boolean))
        dt.Columns.Add("Largo", GetType(Long))
        dt.Columns.Add("Octeto", GetType(Byte))
        dt.Rows.Add(DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value)
        ' Each null is replaced by a default for its column type: 0 for Integer and Byte, " " for
        ' String, 1900-01-01 for Date and False for Boolean. The Long column stays null.
        Dim fila = v.Eliminar_Nulos_En_Dataset(ds, "Nulos").Tables(0).Rows(0)
        Assert.Equal(0, fila("Entero"))
        Assert.Equal(" ", fila("Texto"))
        Assert.Equal(New Date(1900, 1, 1), fila("Fecha"))
        Assert.Equal(False, fila("Bandera"))
        Assert.True(fila.IsNull("Largo"))
        Assert.Equal(CByte(0), fila("Octeto"))
    End Sub

    <Fact>
    Public Sub ValidaCantidadEnSuOrden()
        ' Checks are made in order: empty, zero, not numeric, negative, then decimal point. Only
        ' the first failure's message is returned, after code "-1".
        Assert.Equal({"1", "--"}, v.ValidaCantidad("12", True, True, True).Take(2))
        Assert.Equal({"-1", "Debe Existir Cantidad"}, v.ValidaCantidad("", True, True, True).Take(2))
        ' The fifth argument False changes the empty-amount message to "Cantidad Invalida".
        Assert.Equal("Cantidad Invalida", v.ValidaCantidad("", True, True, True, False)(1))
        Assert.Equal("Cantidad CERO Invalida", v.ValidaCantidad("0", True, True, True)(1))
        Assert.Equal("Cantidad Invalida", v.ValidaCantidad("abc", True, True, True)(1))
        Assert.Equal("Cantidades Negativas Invalidas", v.ValidaCantidad("-1.5", True, True, True)(1))
        ' "-0" is reported as negative, not as zero.
        Assert.Equal("Cantidades Negativas Invalidas", v.ValidaCantidad("-0", True, True, False)(1))
        Assert.Equal("La Cantidad no debe tener Punto Decimal", v.ValidaCantidad("1.5", True, True, True)(1))
        ' With the three flags off, a negative decimal amount is accepted.
        Assert.Equal("1", v.ValidaCantidad("-1.5", False, False, False)(0))
    End Sub

    <Fact>
    Public Sub ValidaTexto()
        Assert.True(v.Valida_Email("ana.lopez@correo.com.mx"))
        ' An e-mail address needs a dot in its domain, and a URL needs its scheme.
        Assert.False(v.Valida_Email("ana@correo"))
        Assert.True(v.Valida_Url("https://www.sitio.mx/ruta?x=1"))
        Assert.False(v.Valida_Url("www.sitio.mx"))
        Assert.True(v.Valida_CaracteresEspeciales("PeñaÁlvarez1"))
        ' Letters, including accented ones and Ñ, and digits pass, but a space fails.
        Assert.False(v.Valida_CaracteresEspeciales("Peña Álvarez"))
        ' Thirteen characters, four letters, six digits and three more characters pass, while
        ' eight characters fail.
        Assert.True(v.Valida_RFC("ABCD800101XY1"))
        Assert.False(v.Valida_RFC("AB800101"))
        ' With 7 digits in all and 2 decimals, the whole part can have 7 − 2 = 5 digits, so 123456
        ' is too large and 1.234 has one decimal too many.
        Assert.Equal("1", v.F_Valida_Numero_AS400("12345.67", 7, 2))
        Assert.Equal("Valor incorrecto, Superior a lo permitido", v.F_Valida_Numero_AS400("123456", 7, 2))
        Assert.Equal("Valor incorrecto, Fraccion Superior a lo permitido", v.F_Valida_Numero_AS400("1.234", 7, 2))
    End Sub

    <Fact>
    Public Sub ValidaFechasDiaPrimero()
        ' The date is given as day, month and year, and an empty day fails.
        Assert.True(v.ValidaFecha("13", "02", "2020"))
        Assert.False(v.ValidaFecha("30", "02", "2020"))
        Assert.False(v.ValidaFecha("", "02", "2020"))
        Assert.Equal({"1", "OK"}, v.Valida_Fechas("13/02/2020").Take(2))
        Assert.Equal({"0", "Formato de Fecha Incorrecta"}, v.Valida_Fechas("30/02/2020").Take(2))
        ' Codes: 1 for a valid range, 0 when the first date is invalid, -1 when the second is
        ' invalid, -2 when the first is later than the second, and -3 for equal dates. The third
        ' argument True lets equal dates pass.
        Assert.Equal("1", v.Valida_Fechas("13/02/2020", "14/02/2020", False)(0))
        Assert.Equal("0", v.Valida_Fechas("32/01/2020", "14/02/2020", False)(0))
        Assert.Equal("-1", v.Valida_Fechas("13/02/2020", "30/02/2020", False)(0))
        Assert.Equal("-2", v.Valida_Fechas("14/02/2020", "13/02/2020", True)(0))
        Assert.Equal("-3", v.Valida_Fechas("13/02/2020", "13/02/2020", False)(0))
        Assert.Equal("1", v.Valida_Fechas("13/02/2020", "13/02/2020", True)(0))
    End Sub
End Class
