Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports System.Web

Public Class OperacionDataSet

#Region "Operacion Sobre DataSet"

    ' **********************************************************************************************************
    ' *****************************************BORRAR Data Set**************************************************
    ' **********************************************************************************************************
    Public Function LimpiarDataSet(ByVal Ds_General As DataSet, ByVal int_NoTabla As Integer) As DataSet
        If Not Ds_General Is Nothing Then
            If Ds_General.Tables.Count > 0 Then
                ' int_NoTabla must be a valid index, because the collection throws for an
                ' out-of-range position instead of returning Nothing.
                If Not Ds_General.Tables(int_NoTabla) Is Nothing Then
                    If Ds_General.Tables(int_NoTabla).Rows.Count > 0 Then
                        ' Rows.Clear removes the rows without marking them Deleted. The same
                        ' DataSet instance is changed in place and returned.
                        Ds_General.Tables(int_NoTabla).Rows.Clear()
                    End If
                End If
            End If
        End If

        Return Ds_General
    End Function

    ' **********************************************************************************************************
    ' ***************************DataRowView al Datset General por tabla**************************************************
    ' **********************************************************************************************************
    Public Function ImportarSeleccionadosDeDataSet(ByVal Ds_General As DataSet, ByVal str_NoTabla As String, _
                                                 ByVal str_Seleccionado As String, ByVal Str_NomCampo As String) As DataSet
        Dim Dt_Maestra As DataTable
        Dim objDato As Object
        Dim data_view As DataView
        Dim objDataRowView As DataRowView
        Dim fv As New Validaciones

        Try
            ' A numeric string is turned into an Integer so Tables() looks the table up by
            ' position, e.g. "0" is the first table. A table whose name is all digits cannot be
            ' reached by name.
            If IsNumeric(str_NoTabla) Then
                objDato = CInt(str_NoTabla)
            Else
                objDato = str_NoTabla
            End If

            If fv.ExisteInfoEnDATASET(Ds_General, objDato) = True Then
                data_view = Ds_General.Tables(objDato).DefaultView
                ' str_Seleccionado goes into the filter unquoted, so it must already be a literal
                ' the expression accepts, e.g. "Sel = True", "Id = 5" or "Nombre = 'Ana'". This
                ' filter stays on the table's DefaultView after the method returns.
                data_view.RowFilter = Str_NomCampo & " = " & str_Seleccionado

                ' Clone copies only the schema, so Dt_Maestra starts empty with the same columns.
                Dt_Maestra = Ds_General.Tables(objDato).Clone

                For Each objDataRowView In data_view
                    Dt_Maestra.ImportRow(objDataRowView.Row)
                Next

                ' The matching rows are already copied into Dt_Maestra, so clearing here loses
                ' nothing. The result is that the table keeps only the rows where the field equals
                ' the value, in the order of the filtered view.
                Ds_General.Tables(objDato).Rows.Clear()

                data_view = Dt_Maestra.DefaultView
                data_view.RowFilter = Str_NomCampo & " = " & str_Seleccionado
                For Each objDataRowView In data_view
                    Ds_General.Tables(objDato).ImportRow(objDataRowView.Row)
                Next

            End If
            Return Ds_General
        Catch ex As Exception
            ' A bad field name or value reaches the caller as the exception.
            Throw
        End Try
    End Function

    ' *******************************************************************************************************************
    '          MarcarSeleccionadosEnDataSet: Marca en un data set los que han sido selecionados en el datagrid
    '          '**************************************************************************************************
    Public Function MarcarSeleccionadosEnDataSet(ByVal Ds_General As DataSet, ByVal str_Tabla As String, ByVal str_IdNomCampo As String, ByVal str_NomCampoSelec As String, _
                                        ByVal Dg_General As GridView, ByVal int_PosIdGrid As Integer, ByVal int_IndicePosGridObj As Integer, _
                                        ByVal int_TipoObjeto As Integer) As DataSet

        Dim objDataGridItem As GridViewRow
        Dim objDato As Object
        Dim data_view As DataView
        Dim blnAux As Boolean

        If IsNumeric(str_Tabla) Then
            objDato = CInt(str_Tabla)
        Else
            objDato = str_Tabla
        End If

        data_view = Ds_General.Tables(objDato).DefaultView


        For Each objDataGridItem In Dg_General.Rows
            ' The key is compared as quoted text, e.g. Id='15', so the grid cell text must not
            ' contain a single quote.
            data_view.RowFilter = "" & str_IdNomCampo & "='" & objDataGridItem.Cells(int_PosIdGrid).Text & "'"
            ' Zero matches or duplicate keys leave the row as it is; only a single exact match is
            ' updated.
            If data_view.Count = 1 Then
                Select Case int_TipoObjeto
                    Case 1
                        ' Assumes the CheckBox is the second child control of the cell; any other
                        ' layout fails the cast.
                        blnAux = (DirectCast(objDataGridItem.Cells(int_IndicePosGridObj).Controls(1), CheckBox)).Checked
                        If blnAux = True Then
                            data_view.Item(0).Row.Item(str_NomCampoSelec) = True
                        Else
                            data_view.Item(0).Row.Item(str_NomCampoSelec) = False
                        End If
                    Case 2
                        blnAux = (DirectCast(objDataGridItem.Cells(int_IndicePosGridObj).Controls(1), RadioButton)).Checked
                        If blnAux = True Then
                            data_view.Item(0).Row.Item(str_NomCampoSelec) = True
                        Else
                            data_view.Item(0).Row.Item(str_NomCampoSelec) = False
                        End If
                End Select
            End If
        Next objDataGridItem

        '*************Coloquea el datview como estaba original
        data_view.RowFilter = ""

        Return Ds_General

    End Function

    ' *******************************************************************************************************************
    '          MarcarSeleccionadosEnDataGrid: Marca dependiendo de los valores en el dataset las casillas seleccionadas
    '****************************************************************************************************************
    Public Function MarcarSeleccionadosEnDataGrid(ByVal Ds_General As DataSet, ByVal str_Tabla As String, ByVal str_IdNomCampo As String, ByVal str_NomCampoSelec As String, _
                                         ByVal Dg_General As GridView, ByVal int_PosIdGrid As Integer, ByVal int_IndicePosGridObj As Integer, _
                                         ByVal int_TipoObjeto As Integer)
        Dim objDataGridItem As GridViewRow
        Dim objDato As Object
        Dim fv As New Validaciones
        Dim data_view As DataView

        If IsNumeric(str_Tabla) Then
            objDato = CInt(str_Tabla)
        Else
            objDato = str_Tabla
        End If

        If fv.ExisteInfoEnDATASET(Ds_General, objDato) = True Then
            data_view = Ds_General.Tables(objDato).DefaultView
            For Each objDataGridItem In Dg_General.Rows
                data_view.RowFilter = "" & str_IdNomCampo & "='" & objDataGridItem.Cells(int_PosIdGrid).Text & "'"
                If data_view.Count = 1 Then
                    ' A null selection value leaves the grid control as it was instead of clearing
                    ' it.
                    If data_view.Item(0).Row.IsNull(str_NomCampoSelec) = False Then
                        Select Case int_TipoObjeto
                            Case 1
                                If data_view.Item(0).Row.Item(str_NomCampoSelec) = True Then
                                    DirectCast(objDataGridItem.Cells(int_IndicePosGridObj).Controls(1), CheckBox).Checked = True
                                Else
                                    DirectCast(objDataGridItem.Cells(int_IndicePosGridObj).Controls(1), CheckBox).Checked = False
                                End If
                            Case 2
                                If data_view.Item(0).Row.Item(str_NomCampoSelec) = True Then
                                    DirectCast(objDataGridItem.Cells(int_IndicePosGridObj).Controls(1), RadioButton).Checked = True
                                Else
                                    DirectCast(objDataGridItem.Cells(int_IndicePosGridObj).Controls(1), RadioButton).Checked = False
                                End If
                        End Select
                    End If
                End If
            Next
        End If

        ' data_view is still Nothing when the table has no data, so the reset is guarded.
        If data_view IsNot Nothing Then
            data_view.RowFilter = ""
        End If
    End Function

    ' *******************************************************************************************************************
    ' Nombre: FiltradoNoRepetidosEnDataSet
    ' Objetivo: Elimina Registros Repetidos de un Data Set en Memoria
    ' *******************************************************************************************************************
    Public Function FiltradoNoRepetidosEnDataSet(ByVal ds_General As DataSet, ByVal str_Tabla As String, ByVal str_IdNomCampo As String) As DataSet

        Dim Ds As DataSet
        Dim Dt As DataTable
        Dim Dv_General As DataView
        Dim Dr As DataRowView
        Dim str_valIni As String
        Dim str_valNuevo As String
        Dim objDato As Object

        Ds = New DataSet

        If IsNumeric(str_Tabla) Then
            objDato = CInt(str_Tabla)
        Else
            objDato = str_Tabla
        End If

        Dt = ds_General.Tables(objDato).Clone
        Dv_General = ds_General.Tables(objDato).DefaultView

        If Not ds_General Is Nothing Then
            If ds_General.Tables(objDato).Rows.Count > 0 Then
                ' Sorting by the key puts equal values next to each other, so comparing each row
                ' with the previous one is enough. Keys 3,1,3,2 sort to 1,2,3,3 and import 1,2,3.
                ' The sort stays set on the source table's DefaultView.
                Dv_General.Sort = str_IdNomCampo
                For Each Dr In Dv_General
                    ' variable de valor
                    ' valor de actual
                    str_valNuevo = Dr.Item(str_IdNomCampo).ToString
                    ' si son diferentes agrega al data set lo contrario no hace nada
                    If str_valIni Is Nothing OrElse str_valIni <> str_valNuevo Then
                        ' coloca en la variable el valor actual, para eliminar los siguientes
                        str_valIni = str_valNuevo
                        ' Only the first row of each run of equal keys is kept. The result is a
                        ' new DataSet holding one table, and the source rows are not changed.
                        Dt.ImportRow(Dr.Row)
                    End If
                Next
            End If
        End If
        Ds.Tables.Add(Dt)

        Return Ds
    End Function
    ' *******************************************************************************************************************
    ' Tipo de la Funcion: Publica
    ' Objetivo:           Permite ordenar un Dataset por un campo 
    ' Parametros:         ds_General = DataSet en el cual necesitamos Ordenar
    '                     str_Tabla = Nombre o numero de la tabla
    '                     dg_General = Objeto GridView, cuyo atributo SortExpr indica el campo
    '                                        por el cual se realizará la Ordenación.
    ' *******************************************************************************************************************
    Public Function OrdenarEnDataSet(ByVal ds_General As DataSet, ByVal str_Tabla As String, ByVal dg_General As GridView) As DataView

        Dim dv_DataView As DataView
        Dim sort_order As String , objDato as object

        If isnumeric(str_Tabla) Then
            objDato = cint(str_Tabla)   
        else
            objDato = str_Tabla
        End If

        dv_DataView = ds_General.Tables(objDato).DefaultView
        ' The grid gets the same DefaultView object that is sorted below, so the sort also applies
        ' to its data source. DataBind is not called here.
        dg_General.DataSource = dv_DataView
        ' Hemos especificado el DataTextField como el atributo del DataGrid
        '    si el atributo no tiene valor, se sale, ya que no existe info
        sort_order = dg_General.Attributes("SortExpr")

        ' SortExpr holds a view sort expression such as "Nombre DESC". With no attribute, the view
        ' keeps whatever sort it already had.
        If sort_order IsNot Nothing AndAlso sort_order <> "" Then
            dv_DataView.Sort = sort_order
            Return dv_DataView
        Else
            Return dv_DataView
        End If

    End Function
    ' *******************************************************************************************************************
    ' Tipo de la Funcion: Publica
    ' Objetivo:           Permite ordenar un Dataset por un campo 
    ' Parametros:         MyDataSet = Nombre del Objeto DataSet
    '                     CampoAOrdenar = Nombre del Campo por el cual se desea Ordenar
    '                     OrdenarAscendente = Valor Boolean, si tiene true ordena el campo de forma Ascendente
    '                       y si tiene False ordena de Forma Descendente
    ' *******************************************************************************************************************
    Public Function OrdenaColumnaEnDataSet(ByVal MyDataSet As DataSet, ByVal str_Tabla As String, ByVal CampoAOrdenar As String, _
                                          ByVal OrdenarAscendente As Boolean) As DataView
        'Creamos un DataView a partir del DataSet que contiene nuestros datos
        Dim sort_order As String, objDato as object
        Dim myDataView As DataView

        If OrdenarAscendente = True Then
            sort_order = "ASC"
        Else
            sort_order = "DESC"
        End If

        If isnumeric(str_Tabla) Then
            objDato = cint(str_Tabla)   
        else
            objDato = str_Tabla
        End If

        myDataView = MyDataSet.Tables(objDato).DefaultView
        ' The sort is built as field plus direction, e.g. "Fecha DESC" when OrdenarAscendente is
        ' False. With no field the view keeps the sort it has.
        If CampoAOrdenar IsNot Nothing AndAlso CampoAOrdenar <> "" Then
            myDataView.Sort = CampoAOrdenar & " " & sort_order
            Return myDataView

        Else
            Return myDataView

        End If

    End Function

    ' *******************************************************************************************************************
    '    EliminarElementoDataSetCampo: Elimina un registro de un Dataset, buscando ademas que tenga una informacion
    '          en un campo especifico, y en caso de encontrarlo se romperá el ciclo
    '          y se saldrá del procedimiento
    '****************************************************
    Public Function EliminarElementoEnDataSet(ByVal ds_General As DataSet, ByVal str_Tabla As String, ByVal Campo_En_DataSet As String, ByVal Informacion_Busqueda As String) As DataSet

        Dim objDato As Object, ifila As Integer
        Dim intIndice As Integer, intCantidadFilas As Integer
        'Encontrar el objeto sobre el cual se va a hacer la consulta
        If IsNumeric(str_Tabla) Then
            objDato = CInt(str_Tabla)
        Else
            objDato = str_Tabla
        End If

        'Encontrar el numero del indice de la fila
        intIndice = 0
        intCantidadFilas = ds_General.Tables(objDato).Rows.Count - 1

        For ifila = intIndice To intCantidadFilas
            ' The cell value is compared with the search text under late binding, so a number
            ' column matches text such as "15".
            If Not ds_General.Tables(objDato).Rows(ifila).IsNull(Campo_En_DataSet) AndAlso ds_General.Tables(objDato).Rows(ifila).Item(Campo_En_DataSet) = Informacion_Busqueda Then

                ' Rows.Remove takes the row out of the table outright instead of marking it
                ' Deleted, so a later adapter update never sees this deletion.
                ds_General.Tables(objDato).Rows.Remove(ds_General.Tables(objDato).Rows(ifila))
                ' Exit For is required as well as wanted: the upper bound was fixed before the
                ' loop, so after Remove shifts the rows up, the next index could run past the end.
                ' Only the first matching row is removed.
                Exit For
            End If
        Next

        Return ds_General
    End Function
#End Region

#Region "Crear DATA SET"
    ' *******************************************************************************************************************
    ' Crear un DataSet y un DataTable y los campos en el DataTable, recibe un parametro un arreglo con
    '   los campos .
    ' *******************************************************************************************************************
    Public Function Crear_DataSet_Arreglo(ByVal sArregloCampos As String()) As DataSet

        Dim oDs_datos As New DataSet
        Dim oDt_tabla As New DataTable
        Dim i_con As Integer
        Dim sSeparador_Arreglo() As String


        Try

            For i_con = 0 To sArregloCampos.Length - 1

                sSeparador_Arreglo = sArregloCampos(i_con).Split("|")

                If sSeparador_Arreglo(1) = "I" Or sSeparador_Arreglo(1) = "i" Then
                    oDt_tabla.Columns.Add(sSeparador_Arreglo(0), GetType(Integer))
                ElseIf sSeparador_Arreglo(1) = "S" Or sSeparador_Arreglo(1) = "s" Then

                    oDt_tabla.Columns.Add(sSeparador_Arreglo(0), GetType(String))
                End If

            Next

            ' The table is added only after every entry parses. An entry without "|" reaches the
            ' caller as the exception.
            oDs_datos.Tables.Add(oDt_tabla)

            Return oDs_datos

        Catch ex As Exception
            Throw
        End Try
    End Function
    ' *******************************************************************************************************************
    ' Llenar un DataSet y un DataTable con la informacion de los campos , recibe  como 
    '   parametros el DataSet y un arreglo con los campos .
    ' *******************************************************************************************************************
    Public Function LlenaInfo_DataSet_Arreglo(ByVal Ds_Datos As DataSet, ByVal sArregloCampos As String()) As DataSet

        Dim drNewRow As DataRow
        Dim i_con As Integer
        Dim sSeparador_Arreglo() As String

        Try
            ' Crear una nueva Fila para el Data Table
            drNewRow = Ds_Datos.Tables(0).NewRow()
            ' Asignar valor a los Campos de las Filas
            For i_con = 0 To sArregloCampos.Length - 1
                'Separar cada parte del arreglo para obtener 1)nombre del campo , 2)tipo de dato 3)valor que se va asignar
                sSeparador_Arreglo = sArregloCampos(i_con).Split("|")
                If sSeparador_Arreglo(2) = "I" Or sSeparador_Arreglo(2) = "i" Then
                    ' Val reads the leading number and ignores the rest: Val("12abc") is 12 and
                    ' Val("abc") is 0.
                    drNewRow.Item(sSeparador_Arreglo(0)) = Val(sSeparador_Arreglo(1))
                ElseIf sSeparador_Arreglo(2) = "S" Or sSeparador_Arreglo(2) = "s" Then

                    drNewRow.Item(sSeparador_Arreglo(0)) = sSeparador_Arreglo(1)
                End If
            Next
            ' Añadir Linea al Data Table
            Ds_Datos.Tables(0).Rows.Add(drNewRow)

            Return Ds_Datos

        Catch ex As Exception
            Throw
        End Try
    End Function


    ' *******************************************************************************************************************
    ' Crear un DataSet y un DataTable y los campos en el DataTable, recibe un parametro un arreglo con
    '   los campos .
    ' *******************************************************************************************************************
    Public Function Crear_DataSet_String(ByVal sListadoCampos As String) As DataSet

        Dim Ds_datos As New DataSet
        Dim Dt_table As New DataTable
        Dim i_con As Integer
        Dim sSeparador_Larga As String()
        Dim sSeparador_Corta as string()


        ' Fields are separated by "¬" and each one is "Name|Type", e.g. "Id|I¬Nombre|S". This
        ' Split is outside the Try, so a Nothing list throws to the caller.
        sSeparador_Larga = sListadoCampos.Split("¬")

        Try

            For i_con = 0 To sSeparador_Larga.Length - 1

                sSeparador_Corta = sSeparador_Larga(i_con).Split("|")

                If sSeparador_Corta(1) = "I" Or sSeparador_Corta(1) = "i" Then
                    Dt_table.Columns.Add(sSeparador_Corta(0), GetType(Integer))
                ElseIf sSeparador_Corta(1) = "S" Or sSeparador_Corta(1) = "s" Then

                    Dt_table.Columns.Add(sSeparador_Corta(0), GetType(String))
                End If

            Next

            Ds_datos.Tables.Add(Dt_table)

            Return Ds_datos

        Catch ex As Exception
            Throw
        End Try
    End Function
    ' *******************************************************************************************************************
    ' Llenar un DataSet y un DataTable con la informacion de los campos , recibe  como 
    '   parametros el DataSet y un arreglo con los campos .
    ' *******************************************************************************************************************
    Public Function LlenaInfo_DataSet_String(ByVal Ds_Datos As DataSet, ByVal sListadoCampos As String) As DataSet

        Dim drNewRow As DataRow
        Dim i_con As Integer
        Dim sSeparador_Larga As String()
        Dim sSeparador_Corta as string()


        sSeparador_Larga = sListadoCampos.Split("¬")
        Try
            ' Crear una nueva Fila para el Data Table
            drNewRow = Ds_Datos.Tables(0).NewRow()
            ' Asignar valor a los Campos de las Filas
            For i_con = 0 To sSeparador_Larga.Length - 1
                'Separar cada parte del arreglo para obtener 1)nombre del campo , 2)tipo de dato 3)valor que se va asignar
                sSeparador_Corta = sSeparador_Larga(i_con).Split("|")
                ' Each field is "Name|Value|Type", e.g. "Id|7|I¬Nombre|Ana|S". A value that itself
                ' contains "|" shifts the type into the wrong position.
                If sSeparador_Corta(2) = "I" Or sSeparador_Corta(2) = "i" Then
                    drNewRow.Item(sSeparador_Corta(0)) = Val(sSeparador_Corta(1))
                ElseIf sSeparador_Corta(2) = "S" Or sSeparador_Corta(2) = "s" Then

                    drNewRow.Item(sSeparador_Corta(0)) = sSeparador_Corta(1)
                End If
            Next
            ' Añadir Linea al Data Table
            Ds_Datos.Tables(0).Rows.Add(drNewRow)

            Return Ds_Datos

        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region
End Class
