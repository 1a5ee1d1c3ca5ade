Imports System.Web.UI.WebControls


''' <summary>
''' Filters a loaded DataSet table by one search value, either into a GridView or into a DataSet.
''' Problems come back as message text, not exceptions.
''' </summary>
Public Class FuncionesConObjetos
    ''' <summary>
    ''' Esta función se encarga de buscar un texto especifíco dentro de un GridView y Dataset, este ya tiene que estar cargado y esta función lo que hace es filtrar la información
    ''' </summary>
    ''' <param name="ds_General">Nombre el Dataset a Buscar la información</param>
    ''' <param name="str_Tabla">Nombre de la Tabla dentro del Dataset a buscar</param>
    ''' <param name="dg_General">Nombre del GridView que tiene los datos del Dataset</param>
    ''' <param name="str_ValorBuscar">Nombre de la Variable con los datos a buscar</param>
    ''' <param name="str_CampoBuscar">Nombre del Campo dentro de la Tabla, se usará com ogrilla de busqueda con este va a comparar el valor recibido</param>
    Public Function BuscarInformacion(ByVal ds_General As DataSet, _
                                      ByVal str_Tabla As String, _
                                      ByVal dg_General As GridView, _
                                      ByVal str_ValorBuscar As String, _
                                      ByVal str_CampoBuscar As String) As String
        Dim v_General As DataView
        Dim Datos As Object
        Dim TipoDato As String
        Dim cv1 As New Validaciones
        ' Numeric text is treated as a table index, so a table whose name is all digits is looked
        ' up by position, not by name.
        If IsNumeric(str_Tabla) Then
            Datos = CInt(str_Tabla)
        Else
            Datos = str_Tabla
        End If
        If cv1.ExisteInfoEnDATASET(ds_General, Datos) Then
            ' DefaultView belongs to the table, so the RowFilter set below stays on it for every
            ' other user of that view.
            v_General = ds_General.Tables(Datos).DefaultView
            Select Case str_CampoBuscar
                Case "--Todos--"
                    str_ValorBuscar = ""
                Case Else
                    ' str_CampoBuscar must be an existing column name of the chosen table.
                    TipoDato = ds_General.Tables(Datos).Columns(str_CampoBuscar).DataType.Name
                    Select Case TipoDato
                        Case "Decimal", "Int32", "Int16", "Int64", "Double", "Single"
                            If Not IsNumeric(str_ValorBuscar) Then
                                Return "Debe Ingresar un valor númerico"
                            End If
                            ' The number is read under the current culture and written as the
                            ' filter reads it. For example "$1,234.56" gives "Campo = 1234.56".
                            str_ValorBuscar = str_CampoBuscar & " = " & CDec(str_ValorBuscar).ToString(Globalization.CultureInfo.InvariantCulture)
                        Case "String"
                            ' Quotes are doubled so the value stays one literal, and the * at both
                            ' ends matches the text anywhere in the field. For example, O'Neil
                            ' becomes "Campo like '*O''Neil*'".
                            str_ValorBuscar = str_CampoBuscar & " like '*" & str_ValorBuscar.Replace("'", "''") & "*'"
                        Case "DateTime"
                            If Not IsDate(str_ValorBuscar) Then
                                Return "Debe Ingresar una Fecha Valida"
                            End If
                            ' IsDate only checks the text. The text goes into the filter as typed,
                            ' between single quotes.
                            str_ValorBuscar = str_CampoBuscar & " = '" & str_ValorBuscar & "'"
                        Case Else
                            ' Any other type, such as Boolean, compares with the text as one literal.
                            str_ValorBuscar = str_CampoBuscar & " = '" & str_ValorBuscar.Replace("'", "''") & "'"
                    End Select
            End Select
            v_General.RowFilter = str_ValorBuscar
            ' Returning to the first page keeps a shorter filtered result from leaving the grid on
            ' a page past its end.
            dg_General.PageIndex = 0
            dg_General.DataSource = v_General
            dg_General.DataBind()
            ' An empty string means success. Any other value is a message for the user.
            BuscarInformacion = ""
        Else
            BuscarInformacion = "No hay Datos"
        End If
    End Function
    ''' <summary>
    ''' Esta función se encarga de buscar un texto especifíco dentrl de un un Dataset y retorna un DataSet con los datos encontrados
    ''' </summary>
    ''' <param name="ds_General">Nombre el Dataset a Buscar la información</param>
    ''' <param name="str_Tabla">Nombre de la Tabla dentro del Dataset a buscar</param>
    ''' <param name="str_ValorBuscar">Nombre de la Variable con los datos a buscar</param>
    ''' <param name="str_CampoBuscar">Nombre del Campo dentro de la Tabla, se usará com ogrilla de busqueda con este va a comparar el valor recibido</param>
    ''' <returns>Un Dataset con la información encontrada, o un texto con el motivo cuando no se puede buscar</returns>
    Public Function BuscarInformacionDataSet(ByVal ds_General As DataSet, _
                                             ByVal str_Tabla As String, _
                                             ByVal str_ValorBuscar As String, _
                                             ByVal str_CampoBuscar As String) As Object
        Dim v_General As DataView
        Dim Datos As Object
        Dim TipoDato As String
        Dim cv1 As New Validaciones
        If IsNumeric(str_Tabla) Then
            Datos = CInt(str_Tabla)
        Else
            Datos = str_Tabla
        End If
        Dim dtTable As DataTable
        If cv1.ExisteInfoEnDATASET(ds_General, Datos) Then
            dtTable = ds_General.Tables(Datos).Clone
            v_General = ds_General.Tables(Datos).DefaultView
            Select Case str_CampoBuscar
                Case "--Todos--"
                    str_ValorBuscar = ""
                Case Else
                    TipoDato = ds_General.Tables(Datos).Columns(str_CampoBuscar).DataType.Name
                    Select Case TipoDato
                        Case "Decimal", "Int32", "Int16", "Int64", "Double", "Single"
                            If Not IsNumeric(str_ValorBuscar) Then
                                Return "Debe Ingresar un valor númerico"
                            End If
                            str_ValorBuscar = str_CampoBuscar & " = " & CDec(str_ValorBuscar).ToString(Globalization.CultureInfo.InvariantCulture)
                        Case "String"
                            str_ValorBuscar = str_CampoBuscar & " like '*" & str_ValorBuscar.Replace("'", "''") & "*'"
                        Case "DateTime"
                            If Not IsDate(str_ValorBuscar) Then
                                Return "Debe Ingresar una Fecha Valida"
                            End If
                            str_ValorBuscar = str_CampoBuscar & " = '" & str_ValorBuscar & "'"
                        Case Else
                            str_ValorBuscar = str_CampoBuscar & " = '" & str_ValorBuscar.Replace("'", "''") & "'"
                    End Select
            End Select
            v_General.RowFilter = str_ValorBuscar
            ' ImportRow copies each row into dtTable, so the result rows do not belong to the
            ' source table.
            For Each row As DataRowView In v_General
                dtTable.ImportRow(row.Row)
            Next
            ' The caller's DataSet is emptied and returned holding only the result table. The
            ' Object return is either this DataSet or a message string.
            ds_General.Tables.Clear()
            ds_General.Tables.Add(dtTable)
            Return ds_General
        Else
            Return "No hay Datos"
        End If
    End Function
    ''' <summary>
    ''' Esta función se encarga de buscar un texto especifíco dentrl de un dataset y retorna un dataset con los datos encontrados (cuando existen varios campos a buscar información)
    ''' </summary>
    ''' <param name="ds_General">Nombre el Dataset a Buscar la información</param>
    ''' <param name="str_Tabla">Nombre de la Tabla dentro del Dataset a buscar</param>
    ''' <param name="str_ValorBuscar">Nombre de la Variable con los datos a buscar</param>
    ''' <param name="str_Campos_A_Buscar">Nombre de las Columnas que va a buscar dentro del Dataset, separados por comas (,)</param>
    ''' <param name="b_BusquedaCompletaCampo">Si se realizará una busqueda para campos tipo string, con todos los datos recibidos en la variable str_ValorBuscar. Si se pone True el sistema buscará toda la informcion
    ''' de la variable en cada registro, si se envia falso, el sistema buscará la inforamción desdeel inicio del campo y del Datos resibido.</param>
    ''' <returns>Un Dataset con la información a buscar</returns>
    Public Function BuscarInformacionDataSet_Campos(ByVal ds_General As DataSet, _
                                                    ByVal str_Tabla As String, _
                                                    ByVal str_ValorBuscar As String, _
                                                    ByVal str_Campos_A_Buscar As String, _
                                                    ByVal b_BusquedaCompletaCampo As Boolean) As Object
        Dim v_General As DataView
        Dim Datos As Object
        Dim TipoDato As String
        Dim cv1 As New Validaciones
        Dim i As Integer
        Dim Filtro As String
        Dim ListaCamposBusqueda() As String
        Dim Separador As String
        Dim dtTable As DataTable
        Dim FiltroUtilizarBusqueda As String
        ' With True, "ana" becomes "like '*ana*'" (anywhere in the field). With False, it becomes
        ' "like 'ana*'" (start of the field).
        If b_BusquedaCompletaCampo Then 'Busca todo el texto dentro de cualqueir punto del campo
            FiltroUtilizarBusqueda = "'*"
        Else 'Busque el texto desde el principio del campo
            FiltroUtilizarBusqueda = "'"
        End If
        If IsNumeric(str_Tabla) Then
            Datos = CInt(str_Tabla)
        Else
            Datos = str_Tabla
        End If
        If cv1.ExisteInfoEnDATASET(ds_General, Datos) Then
            dtTable = ds_General.Tables(Datos).Clone
            v_General = ds_General.Tables(Datos).DefaultView
            ' Names are trimmed for the type lookup. The filter text uses them as given.
            ListaCamposBusqueda = str_Campos_A_Buscar.Split(",")
            Filtro = ""
            ' The separator turns into " OR " after the first condition, so a row matches if any
            ' field matches. For example, "Nombre,Codigo" with "12" gives " Nombre like '*12*' OR
            ' Codigo = 12".
            Separador = " "
            For i = 0 To ListaCamposBusqueda.Length - 1
                TipoDato = ds_General.Tables(Datos).Columns(ListaCamposBusqueda(i).Trim).DataType.Name
                Select Case TipoDato
                    Case "Decimal", "Int32", "Int16", "Int64", "Double", "Single"
                        ' A numeric column is skipped, not rejected, when the text is not numeric.
                        ' DateTime columns work the same way with IsDate.
                        If IsNumeric(str_ValorBuscar) Then
                            Filtro = Filtro & Separador & ListaCamposBusqueda(i) & " = " & CDec(str_ValorBuscar).ToString(Globalization.CultureInfo.InvariantCulture)
                            Separador = " OR "
                        End If

                    Case "String"
                        Filtro = Filtro & Separador & ListaCamposBusqueda(i) & " like " & FiltroUtilizarBusqueda & str_ValorBuscar.Replace("'", "''") & "*'"
                        Separador = " OR "
                    Case "DateTime"
                        If IsDate(str_ValorBuscar) Then
                            Filtro = Filtro & Separador & ListaCamposBusqueda(i) & " = '" & str_ValorBuscar & "'"
                            Separador = " OR "
                        End If
                End Select
            Next
            ' If no field accepted the value, no row matches.
            If Filtro = "" And str_ValorBuscar <> "" Then Filtro = "1 = 0"
            v_General.RowFilter = Filtro

            For Each row As DataRowView In v_General
                dtTable.ImportRow(row.Row)
            Next
            ds_General.Tables.Clear()
            ds_General.Tables.Add(dtTable)

            Return ds_General 'aqui retornamos
        Else
            Return "No hay Datos"
        End If
    End Function
End Class
