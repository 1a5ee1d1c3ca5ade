Option Explicit On
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Web.UI.WebControls

''' <summary>
''' Each date filler clears the list first, adds an optional prompt item with value "0", and returns
''' the same list it received.
''' </summary>
Public Class CargarDDL

    Public Sub LlenarDDLParaBuscar(ByVal ddl_General As DropDownList, ByVal Dg_General As GridView)
        'Llena el combo con los campos del datagrid (Utilizado en la pantalla de búsqueda)

        Dim sOpMostrarTodos As String = "--Todos--"

        ddl_General.Items.Clear()
        ddl_General.Items.Add(New ListItem(sOpMostrarTodos, sOpMostrarTodos))

        For i As Integer = 0 To Dg_General.Columns.Count - 1
            If Dg_General.Columns(i).Visible = True Then
                'Ciclo que recupera todas las columnas de un DataGrid que son visibles y se cargan todas las columnas
                If Dg_General.Columns(i).HeaderText <> "" Then
                    If Dg_General.Columns(i).SortExpression <> "" Then
                        ' Only visible columns with both a header and a sort expression are
                        ' listed, and the value is the sort expression, not the header.
                        ddl_General.Items.Add(New ListItem(Dg_General.Columns(i).HeaderText, Dg_General.Columns(i).SortExpression))
                    End If
                End If
            End If
        Next
    End Sub
#Region "Control de Fechas"
    Public Function LlenarDDL_Minuto(ByVal ElementoLLenar As DropDownList, ByVal sIngresarMensaje As Boolean, ByVal bMostrarTitulo As Boolean, ByVal sTexto As String) As DropDownList
        ' Subrutina que genera los minutos de una hora
        Dim dFechaR As Integer
        Dim sDescMin As String

        dFechaR = 0
        ElementoLLenar.Items.Clear()
        If sIngresarMensaje Then
            ElementoLLenar.Items.Add(New ListItem(sTexto, "0"))
        End If
        ' Minutes run from 00 to 59. With bMostrarTitulo the value also carries " Minutos", since
        ' it always equals the text.
        While dFechaR <= 59
            If bMostrarTitulo = False Then
                sDescMin = FormateaConceroInicial(dFechaR.ToString)
            Else
                sDescMin = FormateaConceroInicial(dFechaR.ToString) & " Minutos"
            End If

            ElementoLLenar.Items.Add(New ListItem(sDescMin, sDescMin))
            dFechaR = dFechaR + 1
        End While

        Return ElementoLLenar
    End Function

    Public Function LlenarDDL_Horas(ByVal ElementoLLenar As DropDownList, ByVal bHoraMilitar As Boolean, ByVal bMostrar30Minutos As Boolean, ByVal bMostrarTitulo As Boolean, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DropDownList
        Return Llenar_Horas(ElementoLLenar, bHoraMilitar, bMostrar30Minutos, False, bMostrarTitulo, sIngresarMensaje, sTexto)
    End Function

    Public Function LlenarDDL_Horas(ByVal ElementoLLenar As DropDownList, ByVal bHoraMilitar As Boolean, ByVal bMostrar30Minutos As Boolean, ByVal bMostrar00Minutos As Boolean, ByVal bMostrarTitulo As Boolean, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DropDownList
        ' Llenar_Horas writes the ":00" entries and the "HH00" values only when bMostrar30Minutos
        ' is set, and bMostrar00Minutos only suppresses the ":30" entries. The flag must therefore
        ' be forced on to get a list of whole hours.
        If bMostrar00Minutos = True Then
            bMostrar30Minutos = True
        End If

        Return Llenar_Horas(ElementoLLenar, bHoraMilitar, bMostrar30Minutos, bMostrar00Minutos, bMostrarTitulo, sIngresarMensaje, sTexto)
    End Function

    Public Function Llenar_Horas(ByVal ElementoLLenar As DropDownList, ByVal bHoraMilitar As Boolean, ByVal bMostrar30Minutos As Boolean, ByVal bMostrar00Minutos As Boolean, ByVal bMostrarTitulo As Boolean, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DropDownList
        ' Subrutina que genera las horas de un día
        Dim dFechaR As Integer
        Dim sMostrar As String
        Dim sGuardar As String
        Dim sMinutos As String
        Dim sI_Minutos As String

        dFechaR = 0
        ElementoLLenar.Items.Clear()
        If sIngresarMensaje Then
            ElementoLLenar.Items.Add(New ListItem(sTexto, "0"))
        End If
        ' Hours run from 0 to 23. In 12-hour format with title, hour 0 shows as "12 AM" and hour 12
        ' as "12 PM".
        While dFechaR <= 23

            ' Validamos si se llena con 00 o 30
            If bMostrar30Minutos Then
                sI_Minutos = ":00"
            Else
                sI_Minutos = ""
            End If


            'Verifica si se selecciono formato 24 HORAS o POR DEFECTO
            If bHoraMilitar Then
                'verificamos si solicitaron que se muestre el titulo o no
                If bMostrarTitulo Then
                    sMinutos = " Horas"
                Else
                    sMinutos = ""
                End If

                sMostrar = FormateaConceroInicial(dFechaR.ToString)
            Else
                If dFechaR > 12 Or dFechaR = 0 Then
                    If bMostrarTitulo Then
                        sMinutos = If(dFechaR = 0, " AM", " PM")
                        sMostrar = FormateaConceroInicial(CStr(If(dFechaR = 0, 12, dFechaR - 12)))
                    Else
                        sMinutos = ""
                        ' "X" marks midnight or an afternoon hour in 12-hour format without
                        ' AM/PM, whose label would repeat another one. It is skipped below, so
                        ' that list holds only 01 to 12.
                        sMostrar = "X"
                    End If
                Else
                    If bMostrarTitulo Then
                        sMinutos = If(dFechaR = 12, " PM", " AM")
                    Else
                        sMinutos = ""
                    End If
                    sMostrar = FormateaConceroInicial(dFechaR.ToString)
                End If
            End If

            If bMostrar30Minutos Then
                ' The stored value stays in 24-hour form whatever is displayed. Hour 14 in 12-hour
                ' format with title shows "02:00 PM" with value "1400", and its half hour shows
                ' "02:30 PM" with value "1430".
                sGuardar = FormateaConceroInicial(dFechaR.ToString) & "00"
            Else
                sGuardar = FormateaConceroInicial(dFechaR.ToString)
            End If

            If sMostrar <> "X" Then
                ElementoLLenar.Items.Add(New ListItem(sMostrar & sI_Minutos & sMinutos, sGuardar))
            End If


            If bMostrar30Minutos Then
                sI_Minutos = ":30"
            Else
                sI_Minutos = ""
            End If


            'Verifica si se selecciono formato 24 HORAS o POR DEFECTO
            If bMostrar30Minutos Then
                If bHoraMilitar Then
                    'verificamos si solicitaron que se muestre el titulo o no
                    If bMostrarTitulo Then
                        sMinutos = " Horas"
                    Else
                        sMinutos = ""
                    End If

                    sMostrar = FormateaConceroInicial(dFechaR.ToString)
                Else
                    If dFechaR > 12 Or dFechaR = 0 Then
                        If bMostrarTitulo Then
                            sMinutos = If(dFechaR = 0, " AM", " PM")
                            sMostrar = FormateaConceroInicial(CStr(If(dFechaR = 0, 12, dFechaR - 12)))
                        Else
                            sMinutos = ""
                            sMostrar = "X"
                        End If
                    Else
                        If bMostrarTitulo Then
                            sMinutos = If(dFechaR = 12, " PM", " AM")
                        Else
                            sMinutos = ""
                        End If
                        sMostrar = FormateaConceroInicial(dFechaR.ToString)
                    End If
                End If

                sGuardar = FormateaConceroInicial(dFechaR.ToString) & "30"

                If sMostrar <> "X" Then
                    ' With bMostrar00Minutos the half-hour value is built but the entry is never
                    ' added.
                    If Not bMostrar00Minutos Then
                        ElementoLLenar.Items.Add(New ListItem(sMostrar & sI_Minutos & sMinutos, sGuardar))
                    End If
                End If
            End If
            dFechaR = dFechaR + 1
        End While

        Return ElementoLLenar

    End Function

    Public Function LlenarDDL_Dia_Actual(ByVal ElementoLLenar As DropDownList, ByVal ApartirDiaActual As Boolean, ByVal dMes As Integer, ByVal dAnio As Integer, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DropDownList
        ' Subrutina que	genera los dias del mes
        ' dMes		 -> numero del mes
        ' dAnio		 -> numero del año
        ' ElementoLLenar -> Elemento que se va a llenar
        Dim dFechaR As Integer
        Dim sDescDia As String
        ' Day 0 of the following month is the last day of dMes, so iDiasMes is the month length.
        ' For February of a leap year DateSerial(dAnio, 3, 0) gives the 29th. For dMes = 12 the
        ' month 13 rolls into January of the next year and back to December 31.
        Dim dFechaInicial As Date = DateSerial(dAnio, dMes + 1, 0)
        Dim iDiasMes As Integer = Day(dFechaInicial)

        If ApartirDiaActual = False Or dMes <> Now.Month Or dAnio <> Now.Year Then
            dFechaR = 1
        Else
            ' Today's day number is used only for the current month and year.
            dFechaR = Now.Day
        End If

        ElementoLLenar.Items.Clear()
        If sIngresarMensaje Then
            ElementoLLenar.Items.Add(New ListItem(sTexto, "0"))
        End If
        While dFechaR <= iDiasMes
            sDescDia = FormateaConceroInicial(dFechaR.ToString)
            ElementoLLenar.Items.Add(New ListItem(sDescDia, sDescDia))
            dFechaR = dFechaR + 1
        End While
        Return ElementoLLenar
    End Function

    Public Function LlenarDDL_Dia(ByVal ElementoLLenar As DropDownList, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DropDownList
        ' Subrutina que	genera los dias del mes

        Dim dFechaR As Integer
        Dim sDescDia As String
        dFechaR = 1
        ElementoLLenar.Items.Clear()
        If sIngresarMensaje Then
            ElementoLLenar.Items.Add(New ListItem(sTexto, "0"))
        End If
        ' Always 31 days, whatever the month.
        While dFechaR <= 31
            sDescDia = FormateaConceroInicial(dFechaR.ToString)
            ElementoLLenar.Items.Add(New ListItem(sDescDia, sDescDia))
            dFechaR = dFechaR + 1
        End While
        Return ElementoLLenar
    End Function

    Public Function LlenarDDL_Mes(ByVal ElementoLLenar As DropDownList, ByVal iTipoFormatoMes As Integer, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DropDownList
        ' Subrutina que genera los meses del año
        ' iTipoFormato-> 1-> NUMERO DEL MES CON DOS DIGITOS
        '                2-> NOMBRE DEL MES CORTO
        '                3-> NOMBRE DEL MES CORTO EN MAYUSCULA
        '                4-> NOMBRE DEL MES
        '                5-> NOMBRE DEL MES EN MAYUSCULA
        Dim sMes As String
        Dim dFechaR As Integer
        Dim sNumMes As String
        dFechaR = 1
        ElementoLLenar.Items.Clear()
        If sIngresarMensaje Then
            ElementoLLenar.Items.Add(New ListItem(sTexto, "0"))
        End If
        While dFechaR <= 12
            sMes = ExtraeDescripcionMes(dFechaR, iTipoFormatoMes)
            sNumMes = FormateaConceroInicial(dFechaR.ToString)
            ' The value is always the two-digit month number, whatever format the text uses.
            ElementoLLenar.Items.Add(New ListItem(sMes, sNumMes))
            dFechaR = dFechaR + 1
        End While
        Return ElementoLLenar
    End Function

    ''' <summary>
    ''' iMes must be 1 to 12 and iTipo 1 to 5 for text to be produced.
    ''' </summary>
    Private Function ExtraeDescripcionMes(ByVal iMes As Integer, ByVal iTipo As Integer) As String
        ' Función que regresa un mes dado un número de mes
        Dim sMes As String
        Dim sNombreMes As String


        Select Case iMes
            Case 1
                sNombreMes = "Enero"
            Case 2
                sNombreMes = "Febrero"
            Case 3
                sNombreMes = "Marzo"
            Case 4
                sNombreMes = "Abril"
            Case 5
                sNombreMes = "Mayo"
            Case 6
                sNombreMes = "Junio"
            Case 7
                sNombreMes = "Julio"
            Case 8
                sNombreMes = "Agosto"
            Case 9
                sNombreMes = "Septiembre"
            Case 10
                sNombreMes = "Octubre"
            Case 11
                sNombreMes = "Noviembre"
            Case 12
                sNombreMes = "Diciembre"
        End Select


        Select Case iTipo
            Case 1
                sMes = FormateaConceroInicial(iMes.ToString)
            Case 2
                ' The first three letters, e.g. "Septiembre" gives "Sep".
                sMes = Mid(sNombreMes, 1, 3)
            Case 3
                sMes = Mid(sNombreMes, 1, 3).ToUpper
            Case 4
                sMes = sNombreMes
            Case 5
                sMes = sNombreMes.ToUpper
        End Select

        Return sMes
    End Function

    Public Function LlenarDDL_Anio(ByVal ElementoLLenar As DropDownList, ByVal iAnioInicial As Integer, ByVal iNumeroAniosPartiendoDelActual As Integer, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DropDownList
        ' Subrutina que genera los años dada una entrada inicial y un número de años siguientes,
        ' Siempre toma el año actual como el maximo

        Dim iAnioActual As Integer
        Dim iAnioMaximo As Integer

        iAnioActual = Val(DateTime.Now.ToString("yyyy"))
        ' The range is inclusive at both ends. A start three years back with two years ahead gives
        ' 6 entries. A negative count that puts the maximum below the start adds no year at all.
        iAnioMaximo = iAnioActual + iNumeroAniosPartiendoDelActual
        ElementoLLenar.Items.Clear()
        If sIngresarMensaje Then
            ElementoLLenar.Items.Add(New ListItem(sTexto, "0"))
        End If
        ' Only the start year is checked against the current year, so a start year inside the
        ' future range from iNumeroAniosPartiendoDelActual is still rejected with the message
        ' item.
        If iAnioInicial > iAnioActual Then
            'Ojo, no se le puede pasar un elemento con valor en blanco, debido
            'a que marca me causa un error, por lo cual se le pasa un cero
            'que se va a validar cuando no se liste.
            ElementoLLenar.Items.Add(New ListItem("Año Inicial supera la Fecha actual", "0"))
            Return ElementoLLenar
        End If

        While iAnioInicial <= iAnioMaximo
            ElementoLLenar.Items.Add(New ListItem(iAnioInicial.ToString, iAnioInicial.ToString))
            iAnioInicial = iAnioInicial + 1
        End While

        Return ElementoLLenar

    End Function

    Private Function FormateaConceroInicial(ByVal sDato As String) As String
        ' Subrutina que Formatea dado un dato con formato de cero inicial si es de un solo caracter

        Dim sDev As String

        ' Only one-character strings are padded: "7" becomes "07", while "12" or an empty string
        ' pass unchanged.
        If sDato.Length = 1 Then
            sDev = "0" & sDato
        Else
            sDev = sDato
        End If

        Return sDev
    End Function
#End Region
    Public Function LlenarDDL_Mes_Anio(ByVal ElementoLLenar As DropDownList, ByVal dFechaInicial As Date, ByVal iTipoFormatoMes As Integer, ByVal sSimboloSeparacion As String, ByVal iNumeroMeses As String, ByVal bIngresarMensaje As Boolean, ByVal sTexto As String) As DropDownList
        ' Subrutina que genera los meses del año, a partir de una fecha en formato iTipoFormatoMes
        ' Especificaciones
        '										 iTipoFormato
        ' 																1 -> NUMERO DEL MES CON DOS DIGITOS
        '																2 -> NOMBRE DEL MES CORTO
        '																3 -> NOMBRE DEL MES CORTO EN MAYUSCULA
        '																4 -> NOMBRE DEL MES
        '																5 -> NOMBRE DEL MES EN MAYUSCULA
        '																	NOMBRE DEL MES EN ESPACIO AÑO

        '										 sSimboloSeparacion -> Se envia caracter o caracteres de separacion
        '										 dFechaInicial -> Cadena que contiene una fecha a partir de la cual va empezar la presentación
        '										 iNumeroMeses  -> Numero de meses que se van a visualizar


        Return Proceso_LlenarDDL_Mes_Anio(ElementoLLenar, dFechaInicial, iTipoFormatoMes, sSimboloSeparacion, iNumeroMeses, bIngresarMensaje, sTexto, False, False)
    End Function

    Public Function LlenarDDL_Mes_Anio(ByVal ElementoLLenar As DropDownList, ByVal dFechaInicial As Date, ByVal iTipoFormatoMes As Integer, ByVal sSimboloSeparacion As String, ByVal iNumeroMeses As String, ByVal bIngresarMensaje As Boolean, ByVal sTexto As String, ByVal bMostrarSecuenciaRegresiva As Boolean, ByVal bIndiceCompletoYYYYMM As Boolean) As DropDownList
        Return Proceso_LlenarDDL_Mes_Anio(ElementoLLenar, dFechaInicial, iTipoFormatoMes, sSimboloSeparacion, iNumeroMeses, bIngresarMensaje, sTexto, bMostrarSecuenciaRegresiva, bIndiceCompletoYYYYMM)
    End Function

    Public Function Proceso_LlenarDDL_Mes_Anio(ByVal ElementoLLenar As DropDownList, ByVal dFechaInicial As Date, ByVal iTipoFormatoMes As Integer, ByVal sSimboloSeparacion As String, ByVal iNumeroMeses As String, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String, ByVal bMostrarSecuenciaRegresiva As Boolean, ByRef bIndiceCompletoYYYYMM As Boolean) As DropDownList
        ' Subrutina que genera los meses del año, a partir de una fecha en formato iTipoFormatoMes
        ' Especificaciones
        '										 iTipoFormato
        ' 																1 -> NUMERO DEL MES CON DOS DIGITOS
        '																2 -> NOMBRE DEL MES CORTO
        '																3 -> NOMBRE DEL MES CORTO EN MAYUSCULA
        '																4 -> NOMBRE DEL MES
        '																5 -> NOMBRE DEL MES EN MAYUSCULA
        '																	NOMBRE DEL MES EN ESPACIO AÑO


        '										 sSimboloSeparacion -> Se envia caracter o caracteres de separacion
        '										 dFechaInicial -> Cadena que contiene una fecha a partir de la cual va empezar la presentación
        '										 iNumeroMeses  -> Numero de meses que se van a visualizar
        '										 bMostrarSecuenciaRegresiva => se envia si se desea cargar los meses en formato ascende o parte del ultimo mes hacia atrás
        '                                        bIndiceCompletoYYYYMM=> Se envia para que lo utilice el procedimiento para enviar el formato del indice YYYYMM

        Dim dFechaR As Integer = 0
        Dim sMes As String
        Dim sNumeroMesPaso As String
        Dim dFechaPaso As Date

        ElementoLLenar.Items.Clear()

        If sIngresarMensaje Then
            ElementoLLenar.Items.Add(New ListItem(sTexto, "0"))
        End If

        ' The loop is inclusive, so it adds iNumeroMeses + 1 entries, the first being the month of
        ' dFechaInicial itself. iNumeroMeses is text converted with CDbl on every pass, and a
        ' non-numeric value raises an exception.
        While dFechaR <= CDbl(iNumeroMeses)

            If bMostrarSecuenciaRegresiva = False Then
                ' Each month is offset from dFechaInicial, not from the previous entry. A day cut
                ' to the end of a short month, such as the 31st moved into February, therefore
                ' does not shift the later entries.
                dFechaPaso = DateAdd(DateInterval.Month, dFechaR, dFechaInicial)
            Else
                dFechaPaso = DateAdd(DateInterval.Month, (dFechaR * -1), dFechaInicial)
            End If

            sMes = ExtraeDescripcionMes(dFechaPaso.Month, iTipoFormatoMes)

            ' With only the month number as value, a range longer than 12 months repeats values,
            ' and selecting by value then finds the first match. The YYYYMM form, the year
            ' followed by for example "03", keeps them distinct.
            If bIndiceCompletoYYYYMM = False Then
                sNumeroMesPaso = FormateaConceroInicial(dFechaPaso.Month.ToString)
            Else
                sNumeroMesPaso = dFechaPaso.Year.ToString & FormateaConceroInicial(dFechaPaso.Month.ToString)
            End If

            ' The text is the month in the chosen format, then the separator, then the four-digit
            ' year, e.g. "Mar-" followed by the year for format 2 with "-".
            ElementoLLenar.Items.Add(New ListItem((sMes & sSimboloSeparacion & dFechaPaso.Year.ToString), sNumeroMesPaso))
            dFechaR = dFechaR + 1
        End While

        Return ElementoLLenar
    End Function


#Region "Elementos de Catálogos"
    '*************************************************************************************************************************
    'Clase: CargarDDL
    'Modulo: Elementos de Catálogos
    'Descripción: Se llenara un control DDL dado un DATASET, especificando el nombre y el número de la tabla, el campo Clave,
    '             campo descripcion y Ordenamiento sobre la columna descripcion. 
    '************************************************************************************************************************

    Public Function Llenar_Info_De_DataSet(ByVal ElementoLLenar As DropDownList, ByVal Ds_Informacion As DataSet, ByVal str_Tabla As String, ByVal sCampoClave As String, ByVal sCampoDescripcion As String, ByVal PidoOrdenacion As Boolean, ByVal OrdenarAscendente As Boolean, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String, ByVal sSeleccionarEspecifico As String) As DropDownList
        'Description: Se llena un control DropDownList con información que se recupera en un DataSet que contiene varias
        '             tablas .

        Dim i_Tabla As Object
        Dim fv As New Validaciones


        Dim OperacionDataSet As New OperacionDataSet

        ' A numeric name is used as a table index and any other as a table name. i_Tabla is an
        ' Object, so each Tables.Item call picks the index or name overload at run time.
        If IsNumeric(str_Tabla) = True Then
            i_Tabla = CInt(str_Tabla)
        Else
            i_Tabla = str_Tabla
        End If

        Try

            ' When the table has no data nothing is bound, and the list is not cleared here. The
            ' prompt and the selection below still run on whatever items the list already holds.
            If fv.ExisteInfoEnDATASET(Ds_Informacion, i_Tabla) = True Then

                'validacion para que exista el campo clave solicitado
                If fv.VerificaExistenciaCampo(Ds_Informacion, i_Tabla, sCampoClave) = False Then
                    'Ojo, no se le puede pasar un elemento con valor en blanco, debido
                    'a que marca me causa un error, por lo cual se le pasa un cero
                    'que se va a validar cuando no se liste.
                    ElementoLLenar.Items.Add(New ListItem("No Existe campo:" & sCampoClave, "0"))
                    ' Returns before the prompt item and the selection are applied.
                    Return ElementoLLenar
                End If

                'validacion para que exista el campo Descripcion
                If fv.VerificaExistenciaCampo(Ds_Informacion, i_Tabla, sCampoDescripcion) = False Then
                    'Ojo, no se le puede pasar un elemento con valor en blanco, debido
                    'a que marca me causa un error, por lo cual se le pasa un cero
                    'que se va a validar cuando no se liste.
                    ElementoLLenar.Items.Add(New ListItem("No Existe campo:" & sCampoDescripcion, "0"))
                    Return ElementoLLenar
                End If

                With ElementoLLenar
                    If PidoOrdenacion = False Then
                        .DataSource = Ds_Informacion.Tables.Item(i_Tabla)
                    Else
                        ' The sorting helper always receives the table as text, even when it was
                        ' given as an index.
                        .DataSource = OperacionDataSet.OrdenaColumnaEnDataSet(Ds_Informacion, CStr(i_Tabla), sCampoDescripcion, OrdenarAscendente)
                    End If
                    ' Declara el campo a desplegar
                    .DataTextField = Ds_Informacion.Tables.Item(i_Tabla).Columns(sCampoDescripcion).ToString
                    ' Declara el valor de cada lista
                    .DataValueField = Ds_Informacion.Tables.Item(i_Tabla).Columns(sCampoClave).ToString

                    ' Unless AppendDataBoundItems is set, DataBind replaces the items from the
                    ' data source, so the prompt is added afterwards and ends up last in the list.
                    .DataBind()
                End With
            End If
            If sIngresarMensaje Then
                ElementoLLenar.Items.Add(New ListItem(sTexto, "0"))
            End If
            ' The value to select must be in the list. An empty sSeleccionarEspecifico selects
            ' "0" when the prompt or a key of "0" holds it. A value not in the list raises an
            ' exception that the Catch turns into an extra item.
            If sSeleccionarEspecifico = "" Then
                If Not ElementoLLenar.Items.FindByValue("0") Is Nothing Then ElementoLLenar.SelectedValue = "0"
            Else
                ElementoLLenar.SelectedValue = sSeleccionarEspecifico
            End If
            Return ElementoLLenar

        Catch ex As Exception
            'Ojo, no se le puede pasar un elemento con valor en blanco, debido
            'a que marca me causa un error, por lo cual se le pasa un cero
            'que se va a validar cuando no se liste.
            ElementoLLenar.Items.Add(New ListItem(ex.Message, "0"))
            Return ElementoLLenar
        End Try

    End Function
#End Region

End Class
