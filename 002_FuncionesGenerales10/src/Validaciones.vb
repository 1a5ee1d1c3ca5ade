' Validation helpers for a web application. They inspect DataSets returned by back-end operations,
' check CheckBox or RadioButton selections in a GridView, and test quantities, dates, numbers and
' text patterns. Most DataSet methods accept a table as a position or a name held in text, and
' they convert numeric text with CInt, so "0" means the first table. Error DataSets come in two
' shapes chosen by an AUTONET flag: DsCancelado with DsDescError, or DS_NUMSEC with DS_TEXTO.
' CreaDataSetError builds one, VerificaExistenciaCampoError pads a result with those columns, and
' Valida_Existencia_Errores reads the first row back into a status string. Validation outcomes are
' returned as codes and messages rather than raised, except where the methods below let an
' exception through.
Imports Microsoft.VisualBasic
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Text


''' <summary>
''' Declares no fields, so an instance carries no state and each method depends only on its
''' arguments.
''' </summary>
Public Class Validaciones

#Region " Para Validar Dataset "
#Region "  Valida Existencia de Información (Dataset) "
    ''' <summary>
    ''' True only when the table at int_NoTabla, an index (numeric text too) or a name, has at least one row.
    ''' </summary>
    Public Function ExisteInfoEnDATASET(ByVal ds_Informacion As DataSet, ByVal int_NoTabla As Object) As Boolean
        ' Numeric text such as "0" becomes an Integer, so Tables() indexes by position; any other
        ' value looks the table up by name.
        If IsNumeric(int_NoTabla) Then int_NoTabla = CInt(int_NoTabla)
        If (ds_Informacion Is Nothing) = False Then
            If (ds_Informacion.Tables.Count = 0) = False Then
                ' A table name that is not found yields Nothing here, so the result is False; an
                ' index out of range throws instead.
                If (ds_Informacion.Tables(int_NoTabla) Is Nothing) = False Then
                    If (ds_Informacion.Tables(int_NoTabla).Rows.Count <> 0) Then
                        Return True
                    End If
                End If
            End If
        End If
        Return False
    End Function
#End Region
#Region "  De Una Tabla Busca Elemento "
    ''' <summary>
    ''' Scans the rows in order and returns True at the first row whose Campo_En_DataSet value
    ''' equals Informacion_Busqueda; DBNull values are skipped and an empty table gives False. There
    ''' is no Try, so a missing table or column throws to the caller.
    ''' </summary>
    Public Function ExisteElementoEnDataSet(ByVal ds_General As DataSet, ByVal str_Tabla As String, ByVal Campo_En_DataSet As String, ByVal Informacion_Busqueda As String) As Boolean
        Dim Posicion As Integer
        Dim str_Campo As Object
        Dim Num_tabla As Object

        If IsNumeric(str_Tabla) = True Then
            Num_tabla = CInt(str_Tabla)
        Else
            Num_tabla = str_Tabla
        End If

        ' Posicion is 1-based and rows are read at Posicion - 1; with zero rows the body never
        ' runs.
        For Posicion = 1 To ds_General.Tables(Num_tabla).Rows.Count
            str_Campo = ds_General.Tables(Num_tabla).Rows(Posicion - 1).Item(Campo_En_DataSet)
            ' The field is an Object, so this is VB's late-bound equality against the search text;
            ' AndAlso keeps DBNull from reaching it.
            If Not IsDBNull(str_Campo) AndAlso str_Campo = Informacion_Busqueda Then
                Return True
            End If
        Next
        Return False
    End Function

#End Region
#Region "  Retorna Valor de Una Tabla de Dataset "
    ''' <summary>
    ''' Same scan as ExisteElementoEnDataSet, but returns the CampoInformacion_En_DataSet value of
    ''' the first matching row as text. When no row matches, it returns "--", so a caller cannot
    ''' tell that from a stored "--".
    ''' </summary>
    Public Function RetornaValorEnDataSet(ByVal ds_General As DataSet, ByVal str_Tabla As String, ByVal CampoBusqueda_En_DataSet As String, ByVal Informacion_Busqueda As String, ByVal CampoInformacion_En_DataSet As String) As String
        Dim Posicion As Integer
        Dim str_Campo As Object
        Dim Num_tabla As Object
        Try
            If IsNumeric(str_Tabla) = True Then
                Num_tabla = CInt(str_Tabla)
            Else
                Num_tabla = str_Tabla
            End If

            For Posicion = 1 To ds_General.Tables(Num_tabla).Rows.Count
                str_Campo = ds_General.Tables(Num_tabla).Rows(Posicion - 1).Item(CampoBusqueda_En_DataSet)
                If Not IsDBNull(str_Campo) AndAlso str_Campo = Informacion_Busqueda Then
                    ' A null field value comes back as "".
                    Return ds_General.Tables(Num_tabla).Rows(Posicion - 1).Item(CampoInformacion_En_DataSet) & ""
                End If
            Next
            Return "--"
        Catch ex As Exception
            ' A missing table or column reaches the caller as the exception, not as a value.
            Throw
        End Try
    End Function
#End Region
#Region " Verificación de seleccion del usuario en objeto Data Grig del Formulario "
    ''' <summary>
    ''' Returns True when at least one row has its control checked in column Int_IndiceColumna.
    ''' int_TipoObjeto 1 reads a CheckBox and 2 a RadioButton; any other value checks nothing and
    ''' gives False, as does a grid with no rows.
    ''' </summary>
    Public Function VerificarSeleccionEnDATAGRID(ByVal Dg_General As GridView, ByVal Int_IndiceColumna As Integer, ByVal int_TipoObjeto As Integer) As Boolean
        Dim BdSeleccion As Boolean = False
        For Each objDataGridItem As GridViewRow In Dg_General.Rows
            Select Case int_TipoObjeto
                Case 1 ' Case 1: representa que el tipo de objeto es checkbox
                    ' Controls(1) is the second control in the cell. If it is absent or of another
                    ' type, the cast throws, and with no Try here the exception reaches the
                    ' caller.
                    If CType(objDataGridItem.Cells(Int_IndiceColumna).Controls(1), CheckBox).Checked = True Then
                        BdSeleccion = True
                    End If
                Case 2 'Case 2: Representa que el tipo de objeto es RadioButon
                    If CType(objDataGridItem.Cells(Int_IndiceColumna).Controls(1), RadioButton).Checked = True Then
                        BdSeleccion = True
                    End If
            End Select
        Next
        If BdSeleccion = True Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Counts checked rows with the same cell and type rules as VerificarSeleccionEnDATAGRID; for
    ''' example, three checked CheckBoxes give 3. A missing control or a failed cast is caught and
    ''' reported as -1, so callers must test for -1 apart from 0.
    ''' </summary>
    Public Function VerificarSeleccionEnDATAGRID_Varios(ByVal Dg_General As GridView, ByVal Int_IndiceColumna As Integer, ByVal int_TipoObjeto As Integer, ByVal bl_PermitirVariosSeleccionados As Boolean) As Integer
        Dim Int_NumSelecciones As Integer
        Try
            Int_NumSelecciones = 0
            For Each objDataGridItem As GridViewRow In Dg_General.Rows
                Select Case int_TipoObjeto
                    Case 1 ' Case 1: representa que el tipo de objeto es checkbox
                        If CType(objDataGridItem.Cells(Int_IndiceColumna).Controls(1), CheckBox).Checked = True Then
                            Int_NumSelecciones = Int_NumSelecciones + 1
                        End If
                    Case 2 'Case 2: Representa que el tipo de objeto es RadioButon
                        If CType(objDataGridItem.Cells(Int_IndiceColumna).Controls(1), RadioButton).Checked = True Then
                            Int_NumSelecciones = Int_NumSelecciones + 1
                        End If
                End Select
            Next
            If Int_NumSelecciones = 0 Then
                Return Int_NumSelecciones
            End If
            If bl_PermitirVariosSeleccionados = True Then
                Return Int_NumSelecciones
            Else
                Return Int_NumSelecciones
            End If
        Catch ex As Exception
            Return -1
        End Try
    End Function

#End Region
#Region " Verificacion de Campos Dataset "
    ''' <summary>
    ''' Returns True only when the first row of the table holds a non-empty value in Str_Campo. An
    ''' unknown table name, a table with no rows (Rows(0)) or a missing column throws inside the Try
    ''' and gives False.
    ''' </summary>
    Public Function VerificaExistenciaCampo(ByVal Ds_General As DataSet, ByVal str_Tabla As String, ByVal Str_Campo As String) As Boolean
        Dim int_NumTabla As Object
        If IsNumeric(str_Tabla) = True Then
            int_NumTabla = CInt(str_Tabla)
        Else
            int_NumTabla = str_Tabla
        End If
        Try
            ' A zero-length value skips the If, and the function ends without a Return, which
            ' yields the Boolean default False.
            If Len(Ds_General.Tables(int_NumTabla).Rows(0).Item(Str_Campo)) <> 0 Then
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region
#Region " Metodo para Validar los Campos en DataSets para las Operaciones AS400 "
    ' Referencia al Metodo dentro del Proyecto
    Public Function VerificaExistenciaCampoError(ByVal MyDataSet As DataSet) As DataSet
        ' Without the flag, the DsCancelado shape is used.
        Return Funcion_VerificaExistenciaCampoError(MyDataSet)
    End Function
    Public Function VerificaExistenciaCampoError(ByVal MyDataSet As DataSet, ByVal AUTONET As Boolean) As DataSet
        If AUTONET = False Then
            Return Funcion_VerificaExistenciaCampoError(MyDataSet)
        Else
            Return Funcion_VerificaExistenciaCampoError_AUTONET(MyDataSet)
        End If
    End Function
    ' Esta Funcion crea el DatasET con el Campo Cancelado y Descripcion de Error
    Private Function Funcion_VerificaExistenciaCampoError(ByVal MyDataSet As DataSet)
        ' Works on the caller's DataSet in place and returns the same reference. When that DataSet
        ' is Nothing or has no tables, a new empty error DataSet from CreaCampoError is returned
        ' instead.
        Dim VCampos As New Validaciones

        ' With rows present, a first row lacking a non-empty DsCancelado under either spelling
        ' gets the column if absent and the value "1". An existing non-empty value is left as it
        ' is.
        If VCampos.ExisteInfoEnDATASET(MyDataSet, "0") = True Then
            If VCampos.VerificaExistenciaCampo(MyDataSet, "0", "DsCancelado") = False Then
                If VCampos.VerificaExistenciaCampo(MyDataSet, "0", "DSCANCELADO") = False Then
                    If Not MyDataSet.Tables(0).Columns.Contains("DsCancelado") Then MyDataSet.Tables(0).Columns.Add("DsCancelado", GetType(System.String))
                    MyDataSet.Tables(0).Rows(0).Item("DsCancelado") = "1"
                End If
            End If
        Else
            If MyDataSet Is Nothing Then
                Return CreaCampoError()
            ElseIf MyDataSet.Tables.Count = 0 Then
                Return CreaCampoError()
            Else
                ' The first table exists but has no rows. Only the column is added and no row is
                ' written, so ExisteInfoEnDATASET still reports no information afterwards.
                If Not MyDataSet.Tables(0).Columns.Contains("DsCancelado") Then MyDataSet.Tables(0).Columns.Add("DsCancelado", GetType(System.String))
            End If
        End If
        Return MyDataSet
    End Function
    'Esta Funcion crea el DatasET con el Campo DS_NUMSEC y Texto de Error
    Private Function Funcion_VerificaExistenciaCampoError_AUTONET(ByVal MyDataSet As DataSet)
        ' Same in-place padding for the DS_NUMSEC/DS_TEXTO shape. Each column is tested on its
        ' own, so a first row with DS_NUMSEC filled but DS_TEXTO empty keeps its DS_NUMSEC and
        ' only gets DS_TEXTO set.
        Dim VCampos As New Validaciones

        If VCampos.ExisteInfoEnDATASET(MyDataSet, "0") = True Then
            If VCampos.VerificaExistenciaCampo(MyDataSet, "0", "DS_NUMSEC") = False Then
                If Not MyDataSet.Tables(0).Columns.Contains("DS_NUMSEC") Then MyDataSet.Tables(0).Columns.Add("DS_NUMSEC", GetType(System.String))
                MyDataSet.Tables(0).Rows(0).Item("DS_NUMSEC") = "1"
            End If

            If VCampos.VerificaExistenciaCampo(MyDataSet, "0", "DS_TEXTO") = False Then
                If Not MyDataSet.Tables(0).Columns.Contains("DS_TEXTO") Then MyDataSet.Tables(0).Columns.Add("DS_TEXTO", GetType(System.String))
                ' Two spaces have Len 2, so a later pass through VerificaExistenciaCampo treats
                ' the field as filled and keeps it.
                MyDataSet.Tables(0).Rows(0).Item("DS_TEXTO") = "  "
            End If
        Else
            If MyDataSet Is Nothing Then
                Return CreaCampoError_AUTONET()
            ElseIf MyDataSet.Tables.Count = 0 Then
                Return CreaCampoError_AUTONET()
            Else
                ' For a first table with no rows, only DS_NUMSEC is added, not DS_TEXTO.
                If Not MyDataSet.Tables(0).Columns.Contains("DS_NUMSEC") Then MyDataSet.Tables(0).Columns.Add("DS_NUMSEC", GetType(System.String))
            End If
        End If
        Return MyDataSet
    End Function

    ''' <summary>
    ''' Builds a fresh one-row error DataSet; str_Cancelado and str_Descripcion go into the status
    ''' and message columns.
    ''' </summary>
    Public Function CreaDataSetError(ByVal str_Cancelado As String, ByVal str_Descripcion As String) As DataSet
        Return Funcion_CreaDataSetError(str_Cancelado, str_Descripcion)
    End Function
    Public Function CreaDataSetError(ByVal str_Cancelado As String, ByVal str_Descripcion As String, ByVal AUTONET As Boolean) As DataSet
        If AUTONET = False Then
            Return Funcion_CreaDataSetError(str_Cancelado, str_Descripcion)
        Else
            Return Funcion_CreaDataSetError_AUTONET(str_Cancelado, str_Descripcion)
        End If
    End Function

    ''' <summary>
    ''' The result has a single table of two string columns and exactly one row, in the shape
    ''' Funcion_Valida_Existencia_Errores reads. A str_Cancelado of "1" reads back as "@", another
    ''' non-empty value as "ERROR: " plus the description, and an empty one as the missing-field
    ''' message.
    ''' </summary>
    Private Function Funcion_CreaDataSetError(ByVal str_Cancelado As String, ByVal str_Descripcion As String) As DataSet
        Dim Fila As DataRow
        Dim Ds_Error As New DataSet
        Dim Dt_Tabla As New DataTable

        Dt_Tabla.Columns.Add("DsCancelado", GetType(System.String))
        Dt_Tabla.Columns.Add("DsDescError", GetType(System.String))

        Ds_Error.Tables.Add(Dt_Tabla)
        Fila = Ds_Error.Tables(0).NewRow

        Fila.Item("DsCancelado") = str_Cancelado
        Fila.Item("DsDescError") = str_Descripcion
        Ds_Error.Tables(0).Rows.Add(Fila)

        Return Ds_Error
    End Function

    ''' <summary>
    ''' AUTONET shape: str_Cancelado lands in DS_NUMSEC, so
    ''' Funcion_Valida_Existencia_Errores_AUTONET maps "0" to "0", "-1" to "-1" and other numbers to
    ''' "1".
    ''' </summary>
    Private Function Funcion_CreaDataSetError_AUTONET(ByVal str_Cancelado As String, ByVal str_Descripcion As String) As DataSet
        Dim Fila As DataRow
        Dim Ds_Error As New DataSet
        Dim Dt_Tabla As New DataTable

        Dt_Tabla.Columns.Add("DS_NUMSEC", GetType(System.String))
        Dt_Tabla.Columns.Add("DS_TEXTO", GetType(System.String))

        Ds_Error.Tables.Add(Dt_Tabla)
        Fila = Ds_Error.Tables(0).NewRow

        Fila.Item("DS_NUMSEC") = str_Cancelado
        Fila.Item("DS_TEXTO") = str_Descripcion
        Ds_Error.Tables(0).Rows.Add(Fila)

        Return Ds_Error
    End Function

    ''' <summary>
    ''' Columns only and zero rows, so ExisteInfoEnDATASET reports no information for it and
    ''' Valida_Existencia_Errores returns "-1".
    ''' </summary>
    Private Function CreaCampoError() As DataSet
        Dim ds_Errores As New DataSet
        Dim dt_Tabla As New DataTable

        dt_Tabla.Columns.Add("DsCancelado", GetType(System.String))
        dt_Tabla.Columns.Add("DsDescError", GetType(System.String))

        ds_Errores.Tables.Add(dt_Tabla)
        Return ds_Errores
    End Function
    ''' <summary>
    ''' Same empty, row-less shape with the AUTONET column names.
    ''' </summary>
    Private Function CreaCampoError_AUTONET() As DataSet
        Dim ds_Errores As New DataSet
        Dim dt_Tabla As New DataTable

        dt_Tabla.Columns.Add("DS_NUMSEC", GetType(System.String))
        dt_Tabla.Columns.Add("DS_TEXTO", GetType(System.String))

        ds_Errores.Tables.Add(dt_Tabla)
        Return ds_Errores
    End Function

#End Region
#Region " Funciones de Validacion "
    Public Function ValidaCantidad(ByVal str_Cantidad As String, ByVal bl_ValidaCero As Boolean, ByVal bl_ValidaNegativos As Boolean, ByVal bl_ValidaPuntoDecimal As Boolean) As String()
        ' The array has three slots. Slot 0 holds the code "1" or "-1" and slot 1 holds the
        ' message, "--" when valid.
        Return ValidacionCantidad(str_Cantidad, bl_ValidaCero, bl_ValidaNegativos, bl_ValidaPuntoDecimal, True)
    End Function
    ''' <summary>
    ''' bl_ValidaEspacio switches the empty-text check; the four-argument overload always passes
    ''' True.
    ''' </summary>
    Public Function ValidaCantidad(ByVal str_Cantidad As String, ByVal bl_ValidaCero As Boolean, ByVal bl_ValidaNegativos As Boolean, ByVal bl_ValidaPuntoDecimal As Boolean, ByVal bl_ValidaEspacio As Boolean) As String()
        Return ValidacionCantidad(str_Cantidad, bl_ValidaCero, bl_ValidaNegativos, bl_ValidaPuntoDecimal, bl_ValidaEspacio)
    End Function
    ''' <summary>
    ''' Runs up to six checks in a fixed order driven by int_Validador. Each passing step moves to
    ''' the next one. The first failing step writes "-1" and its message and sets int_Validador to
    ''' 0, which ends the loop, so only the first failure is reported.
    ''' </summary>
    Private Function ValidacionCantidad(ByVal str_Cantidad As String, ByVal bl_ValidaCero As Boolean, ByVal bl_ValidaNegativos As Boolean, ByVal bl_ValidaPuntoDecimal As Boolean, ByVal bl_ValidaEspacio As Boolean) As String()
        Dim str_RegValidacion(2) As String
        str_RegValidacion(0) = "1"
        str_RegValidacion(1) = "--"
        Dim int_Validador As Integer = 1
        Do While True
            Select Case int_Validador
                Case 1
                    If bl_ValidaEspacio = True Then
                        ' Nothing compares equal to "" in VB, so a null quantity is caught here
                        ' too.
                        If str_Cantidad = "" Then
                            str_RegValidacion(0) = "-1"
                            str_RegValidacion(1) = "Debe Existir Cantidad"
                            int_Validador = 0
                        Else
                            int_Validador = int_Validador + 1
                        End If
                    Else
                        ' With the check off, empty text goes on and is rejected in step 3 as
                        ' "Cantidad Invalida", since IsNumeric("") is False.
                        int_Validador = int_Validador + 1
                    End If
                Case 2
                    If bl_ValidaCero = True Then
                        ' Only the exact text "0" is caught; "00" or "0.0" pass this step.
                        If str_Cantidad = "0" Then
                            str_RegValidacion(0) = "-1"
                            str_RegValidacion(1) = "Cantidad CERO Invalida"
                            int_Validador = 0
                        Else
                            int_Validador = int_Validador + 1
                        End If
                    Else
                        int_Validador = int_Validador + 1
                    End If
                Case 3
                    ' This runs before Val, so the negative and decimal steps only ever see
                    ' numeric text.
                    If Not (IsNumeric(str_Cantidad)) Then
                        str_RegValidacion(0) = "-1"
                        str_RegValidacion(1) = "Cantidad Invalida"
                        int_Validador = 0
                    Else
                        int_Validador = int_Validador + 1
                    End If
                Case 4
                    If bl_ValidaNegativos = True Then
                        ' For example, "-5" is numeric and Val gives -5, which is below 0, so it
                        ' is rejected here.
                        If Val(str_Cantidad) < 0 Then
                            str_RegValidacion(0) = "-1"
                            str_RegValidacion(1) = "Cantidades Negativas Invalidas"
                            int_Validador = 0
                        Else
                            int_Validador = int_Validador + 1
                        End If
                    Else
                        int_Validador = int_Validador + 1
                    End If
                Case 5
                    If bl_ValidaNegativos = True Then
                        Dim int_Posicion As Integer
                        ' Any hyphen anywhere fails, including one that did not make the value
                        ' negative: "-0" passes step 4 because Val gives 0, and it fails here.
                        int_Posicion = InStr(str_Cantidad, "-")
                        If int_Posicion > 0 Then
                            str_RegValidacion(0) = "-1"
                            str_RegValidacion(1) = "Cantidades Negativas Invalidas"
                            int_Validador = 0
                        Else
                            int_Validador = int_Validador + 1
                        End If
                    Else
                        int_Validador = int_Validador + 1
                    End If
                Case 6
                    ' Rejects "12.5" even though it is numeric. This last step has no early exit
                    ' and ends the loop by setting 0 whether or not it fails.
                    If bl_ValidaPuntoDecimal = True Then
                        Dim int_numpunto As Integer
                        int_numpunto = InStr(str_Cantidad, ".")
                        If int_numpunto > 0 Then
                            str_RegValidacion(0) = "-1"
                            str_RegValidacion(1) = "La Cantidad no debe tener Punto Decimal"
                        End If
                    End If
                    int_Validador = 0
                Case 0
                    Exit Do
            End Select
        Loop
        ' Slot 2 is left as Nothing.
        Return str_RegValidacion
    End Function
    ''' <summary>
    ''' Without the flag, the DSCANCELADO reading is used.
    ''' </summary>
    Public Function Valida_Existencia_Errores(ByVal Ds_Informacion As DataSet, ByVal int_NoTabla As Integer) As String
        Return Funcion_Valida_Existencia_Errores(Ds_Informacion, int_NoTabla)
    End Function
    Public Function Valida_Existencia_Errores(ByVal Ds_Informacion As DataSet, ByVal int_NoTabla As Integer, ByVal AUTONET As Boolean) As String
        If AUTONET = False Then
            Return Funcion_Valida_Existencia_Errores(Ds_Informacion, int_NoTabla)
        Else
            Return Funcion_Valida_Existencia_Errores_AUTONET(Ds_Informacion, int_NoTabla)
        End If
    End Function
    ' Esta Funcion envia el Registro de Error en forma de mensaje (Si Hay error se pregunta por el Campo DSCANCELADO)
    Private Function Funcion_Valida_Existencia_Errores(ByVal Ds_Informacion As DataSet, ByVal int_NoTabla As Integer) As String
        ' Only the first row is examined. The result is "-1" when the table has no rows, a fixed
        ' message when DSCANCELADO is missing or empty, "@" when its value reads as 1, and
        ' otherwise "ERROR: " plus DSDESCERROR. int_NoTabla reaches VerificaExistenciaCampo as
        ' text and is turned back into an index there.
        If ExisteInfoEnDATASET(Ds_Informacion, int_NoTabla) = True Then
            If VerificaExistenciaCampo(Ds_Informacion, int_NoTabla, "DSCANCELADO") = True Then
                ' Val reads the leading number, so "1" and "01" give "@" while "0" or "2" give the
                ' error text.
                If (Val(Ds_Informacion.Tables(int_NoTabla).Rows(0).Item("DSCANCELADO")) = 1) = False Then
                    Return "ERROR: " & Ds_Informacion.Tables(int_NoTabla).Rows(0).Item("DSDESCERROR")
                Else
                    Return "@"
                End If
            Else
                Return "No contiene Campo de Error (DSCANCELADO)"
            End If
        Else
            Return "-1"
        End If
    End Function
    ' Esta Funcion envia el Registro de Error en forma de codigo (Si Hay error se pregunta por el Campo DS_NUMSEC)
    Private Function Funcion_Valida_Existencia_Errores_AUTONET(ByVal Ds_Informacion As DataSet, ByVal int_NoTabla As Integer) As String
        ' Val of DS_NUMSEC equal to 0 gives "0", -1 gives "-1", and anything else gives "1" (for
        ' example "7"). A table with no rows, or a missing or empty DS_NUMSEC, also gives "-1",
        ' the same as a stored -1.
        If ExisteInfoEnDATASET(Ds_Informacion, int_NoTabla) = True Then
            If VerificaExistenciaCampo(Ds_Informacion, int_NoTabla, "DS_NUMSEC") = True Then
                If Val(Ds_Informacion.Tables(int_NoTabla).Rows(0).Item("DS_NUMSEC")) = 0 Then
                    Return "0"
                ElseIf Val(Ds_Informacion.Tables(int_NoTabla).Rows(0).Item("DS_NUMSEC")) = -1 Then
                    Return "-1"
                Else
                    Return "1"
                End If
            Else
                Return "-1"
            End If
        Else
            Return "-1"
        End If
    End Function
#End Region
    'Función para Eliminar los Nulos en Datasets para usar el LoadDataRow
    Public Function Eliminar_Nulos_En_Dataset(ByVal ds_General As DataSet, ByVal str_Tabla As String) As DataSet
        Dim TipoDato As String
        Dim Num_Tabla As Object

        ' Same table lookup as the other methods; an unknown name yields Nothing and the loop
        ' below then throws.
        If IsNumeric(str_Tabla) = True Then
            Num_Tabla = CInt(str_Tabla)
        Else
            Num_Tabla = str_Tabla
        End If
        ' Replaces every DBNull in the table in place and returns the same DataSet. Columns whose
        ' type name is not listed, such as Int64 or Int16, keep their nulls. Byte takes 0.
        For Each Fila As DataRow In ds_General.Tables(Num_Tabla).Rows
            For Each Columna As DataColumn In ds_General.Tables(Num_Tabla).Columns
                If Fila.IsNull(Columna.ColumnName) = True Then
                    TipoDato = Columna.DataType.Name
                    Select Case TipoDato
                        Case "Decimal", "Int32", "Double", "Single", "Float", "Byte"
                            ' The Integer 0 is handed to the row as is, and the column converts it
                            ' to its own type.
                            Fila.Item(Columna.ColumnName) = 0
                        Case "String", "Char", "nVarChar", "Memo", "Short"
                            Fila.Item(Columna.ColumnName) = " "
                        Case "DateTime"
                            Fila.Item(Columna.ColumnName) = "01/01/1900"
                        Case "Boolean"
                            Fila.Item(Columna.ColumnName) = "False"
                    End Select
                End If
            Next
        Next Fila
        Return ds_General
    End Function
#End Region
#Region " Validaciones Texto "
    Public Function Valida_Email(ByVal Cadena_a_Validar As String) As Boolean
        Return System.Text.RegularExpressions.Regex.IsMatch(Cadena_a_Validar, "^([\w-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([\w-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$")
    End Function
    ''' <summary>
    ''' Only the http and https schemes are accepted, and the host needs at least one dot, so a bare
    ''' single-word host fails.
    ''' </summary>
    Public Function Valida_Url(ByVal Cadena_a_Validar As String) As Boolean
        Dim valid As Boolean

        ' The pattern is anchored, so the whole text must be the address; what follows the path
        ' may hold no white space.
        If System.Text.RegularExpressions.Regex.IsMatch(Cadena_a_Validar, "^http(s)?://([\w-]+\.)+[\w-]+(/[\w- ./?%&=]*)?\S*$") Then
            valid = True
        Else
            valid = False
        End If
        Return valid
    End Function
    Public Function Valida_CaracteresEspeciales(ByVal Cadena_a_Validar As String) As Boolean
        ' True only for one or more ASCII letters, digits, ñ/Ñ or accented vowels. An empty
        ' string, a space or punctuation gives False: "Año12" passes and "Año 12" fails.
        Return System.Text.RegularExpressions.Regex.IsMatch(Cadena_a_Validar, "^[a-zA-Z0-9ñÑáéíóúÁÉÍÓÚ]+$")
    End Function
    Public Function Valida_RFC(ByVal Cadena_a_Validar As String) As Boolean
        ' Three or four letters, then six digits, then optionally exactly three characters of any
        ' kind, since \D|\d covers every character. "ABC123456" and "ABCD1234560X9" match, while
        ' "ABC12345" does not.
        Return System.Text.RegularExpressions.Regex.IsMatch(Cadena_a_Validar, "^[a-zA-Z]{3,4}(\d{6})((\D|\d){3})?$")
    End Function
#End Region
#Region " Validaciones de Fecha "
    ''' <summary>
    ''' True only when all three parts are non-empty and numeric and IsDate accepts "Dia/Mes/Anio".
    ''' IsDate follows the current culture, so the day and month order depends on it. For example,
    ''' Dia "31" with Mes "2" builds a text that no reading accepts, which gives False.
    ''' </summary>
    Public Function ValidaFecha(ByVal Dia As String, ByVal Mes As String, ByVal Anio As String) As Boolean
        Try
            ' When a part is empty, the If is skipped and the function ends without a Return,
            ' which gives the default False.
            If Not Dia = "" And Not Mes = "" And Not Anio = "" Then
                Dim str_Fecha As String
                If IsNumeric(Dia) And IsNumeric(Mes) And IsNumeric(Anio) Then
                    str_Fecha = Dia & "/" & Mes & "/" & Anio
                    If IsDate(str_Fecha) Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' "--" is the marker for "no second date": only the first date is checked, and its failure
    ''' message leaves out "Primera".
    ''' </summary>
    Public Function Valida_Fechas(ByVal sFecha As String) As String()
        Return Validacion_De_Fechas(sFecha, "--", False)
    End Function
    Public Function Valida_Fechas(ByVal sFechaIni As String, ByVal sFechaFin As String, ByVal PermitirIgualdad As Boolean) As String()
        Return Validacion_De_Fechas(sFechaIni, sFechaFin, PermitirIgualdad)
    End Function
    ''' <summary>
    ''' Slot 0 holds the code: "1" OK, "0" first date invalid, "-1" second date invalid, "-2" first
    ''' later than second, "-3" equal dates when PermitirIgualdad is False. Slot 1 holds "OK" or the
    ''' message. Checking stops at the first failure, and a second argument of exactly "--" is also
    ''' read as no second date.
    ''' </summary>
    Private Function Validacion_De_Fechas(ByVal sFechaIni As String, ByVal sFechaFin As String, ByVal PermitirIgualdad As Boolean) As String()
        Dim dFechaIni As Date
        Dim dFechaFin As Date
        Dim Val_Fechas(2) As String

        '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
        '///////// En este bloque evalua que la fecha inicio `pueda ser convertida a datetime y que exista //////////////////////////////////
        '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
        Try
            If IsDate(sFechaIni) Then
                Val_Fechas(0) = "1"
                Val_Fechas(1) = "OK"
            Else
                Val_Fechas(0) = "0"
                If sFechaFin = "--" Then
                    Val_Fechas(1) = "Formato de Fecha Incorrecta"
                Else
                    Val_Fechas(1) = "Formato de la Primera Fecha Incorrecta"
                End If
                Return Val_Fechas
            End If
            ' The text is converted only after IsDate has accepted it; if the conversion still
            ' throws, the exception message is returned with code "0".
            dFechaIni = System.Convert.ToDateTime(sFechaIni)
        Catch ex As Exception
            Val_Fechas(0) = "0"
            Val_Fechas(1) = ex.Message
            Return Val_Fechas
        End Try

        If Not sFechaFin = "--" Then
            '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            '///////// En este bloque evalua que la fecha fin `pueda ser convertida a datetime y que exista //////////////////////////////////
            '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            Try
                If IsDate(sFechaFin) Then
                    Val_Fechas(0) = "1"
                    Val_Fechas(1) = "OK"
                Else
                    Val_Fechas(0) = "-1"
                    Val_Fechas(1) = "Formato de la Segunda Fecha Incorrecta"
                    Return Val_Fechas
                End If
                dFechaFin = System.Convert.ToDateTime(sFechaFin)
            Catch ex As Exception
                Val_Fechas(0) = "-1"
                Val_Fechas(1) = ex.Message
                Return Val_Fechas
            End Try
        End If
        If Not sFechaFin = "--" Then
            '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            '///////// En este bloque Compara las dos fechas y verifica que la inicio sea menor //////////////////////////////////////////////
            '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            Try
                ' Compares full Date values, so the time of day counts.
                If dFechaIni > dFechaFin Then
                    Val_Fechas(0) = "-2"
                    Val_Fechas(1) = "Primera Fecha es mayor a la Segunda Fecha"
                    Return Val_Fechas
                Else
                    Val_Fechas(0) = "1"
                    Val_Fechas(1) = "OK"
                End If
            Catch ex As Exception
                Val_Fechas(0) = "-2"
                Val_Fechas(1) = ex.Message
                Return Val_Fechas
            End Try

            ' With PermitirIgualdad True, equal dates keep the "1"/"OK" set by the comparison
            ' above.
            If PermitirIgualdad = False Then
                ' Equality is tested on the parsed dates, so "1/2/2020" and "01/02/2020" are equal.
                If dFechaIni = dFechaFin Then
                    Val_Fechas(0) = "-3"
                    Val_Fechas(1) = "Fecha iguales "
                    Return Val_Fechas
                Else
                    Val_Fechas(0) = "1"
                    Val_Fechas(1) = "OK"
                End If
            End If
        End If
        Return Val_Fechas
    End Function
#End Region
#Region " Función para Validar los Valores para IBM AS400 "
    ''' <summary>
    ''' Returns "1" when sNumero fits iEntero total places with at most iFraccion after the point,
    ''' and a message otherwise. With iEntero 7 and iFraccion 2, the integer part may have 5
    ''' characters: "12345.67" gives "1", "123456" fails as too large, and "1234.567" fails on the
    ''' fraction. Characters are counted, not digits, so a sign counts.
    ''' </summary>
    Public Function F_Valida_Numero_AS400(ByVal sNumero As String, ByVal iEntero As Integer, ByVal iFraccion As Integer) As String
        Dim lValida() As String
        ' IndexOf must be above 0, so text starting with "." takes the no-point branch and is
        ' measured whole.
        If sNumero.IndexOf(".", 0) > 0 Then
            ' When the text holds more than one point, only the first two pieces are measured.
            lValida = sNumero.Split(".")
            If lValida(0).Length <= iEntero - iFraccion Then
                If lValida(1).Length <= iFraccion Then
                    Return "1"
                Else
                    Return "Valor incorrecto, Fraccion Superior a lo permitido"
                End If
            Else
                Return "Valor incorrecto, Superior a lo permitido"
            End If
        Else
            If sNumero.Length <= iEntero - iFraccion Then
                Return "1"
            Else
                Return "Valor incorrecto, Superior a lo permitido"
            End If
        End If
    End Function
#End Region
End Class
