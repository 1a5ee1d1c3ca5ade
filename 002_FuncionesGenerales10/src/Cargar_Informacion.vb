''' <summary>
''' Builds single-table DataSets of date and time choices (minutes, hours, days, months, years and
''' month-year pairs), each holding an Indice column and a description column, through an
''' OperacionDataSet helper. Every public method follows the same order: first create the columns
''' from a layout string, then optionally add a leading row with index 0 carrying sTexto, then add
''' one row per value through LlenaInfo_DataSet_String. Each call builds a new DataSet, so the
''' methods share no state. FormateaConceroInicial pads numbers to two digits for both indexes and
''' descriptions, and ExtraeDescripcionMes turns a month number into one of five text formats.
''' </summary>
Public Class Cargar_Informacion
    Public Function Llenar_Minuto(ByVal sIngresarMensaje As Boolean, _
                                  ByVal bMostrarTitulo As Boolean, _
                                  ByVal sTexto As String) As DataSet

        Dim dsMinuto As New DataSet
        Dim iMinutos As Integer

        Dim odLlenarInfo As New OperacionDataSet
        iMinutos = 0
        Dim sCadena As String = "Indice|S¬Minutos|S"
        ' The Indice column here is declared with the same type letter as the text column, unlike
        ' the other lists, and the loop below writes the formatted text into it. For example, with
        ' a title, minute 5 becomes "05 Minutos" in both columns.
        dsMinuto = odLlenarInfo.Crear_DataSet_String(sCadena)
        ' The optional prompt row always comes before the real values, with index 0.
        If sIngresarMensaje = True Then
            sCadena = "Indice|0|S¬Minutos|" & sTexto & "|S"
            dsMinuto = odLlenarInfo.LlenaInfo_DataSet_String(dsMinuto, sCadena)
        End If
        ' Minutes run from 0 to 59, shown as "00" through "59".
        While (iMinutos <= 59)
            Dim sDescMin As String
            If bMostrarTitulo = False Then
                sDescMin = FormateaConceroInicial(iMinutos.ToString)
            Else
                sDescMin = FormateaConceroInicial(iMinutos.ToString) & " Minutos"
            End If

            sCadena = "Indice|" & sDescMin & "|S¬Minutos|" & sDescMin & "|S"
            dsMinuto = odLlenarInfo.LlenaInfo_DataSet_String(dsMinuto, sCadena)
            iMinutos += 1
        End While


        Return dsMinuto
    End Function

    ''' <summary>
    ''' Pads only one-character input, so "7" becomes "07", while "12" and "123" are returned
    ''' unchanged, as is "-5" because it already has two characters.
    ''' </summary>
    Private Function FormateaConceroInicial(ByVal sDato As String) As String
        If sDato.Length = 1 Then
            Return "0" & sDato
        Else
            Return sDato
        End If
    End Function

    Public Function Llenar_Horas(ByVal bHoraMilitar As Boolean, _
                                 ByVal bMostrar30Minutos As Boolean, _
                                 ByVal bMostrarTitulo As Boolean, _
                                 ByVal sIngresarMensaje As Boolean, _
                                 ByVal sTexto As String) As DataSet

        ' Passes False for the 00-minutes flag, so this overload lists both the whole-hour and the
        ' half-hour rows whenever bMostrar30Minutos is set.
        Return Llenar_INFO_Horas(bHoraMilitar, bMostrar30Minutos, False, bMostrarTitulo, sIngresarMensaje, sTexto)
    End Function
    Public Function Llenar_Horas(ByVal bHoraMilitar As Boolean, _
                                 ByVal bMostrar30Minutos As Boolean, _
                                 ByVal bMostrar00Minutos As Boolean, _
                                 ByVal bMostrarTitulo As Boolean, _
                                 ByVal sIngresarMensaje As Boolean, _
                                 ByVal sTexto As String) As DataSet

        ' Showing only whole hours still needs the ":00" suffix and the "HH00" index, which are
        ' driven by bMostrar30Minutos, so that flag is forced on here.
        If bMostrar00Minutos = True Then
            bMostrar30Minutos = True
        End If
        Return Llenar_INFO_Horas(bHoraMilitar, bMostrar30Minutos, bMostrar00Minutos, bMostrarTitulo, sIngresarMensaje, sTexto)
    End Function

    Private Function Llenar_INFO_Horas(ByVal bHoraMilitar As Boolean, _
                                       ByVal bMostrar30Minutos As Boolean, _
                                       ByVal bMostrar00Minutos As Boolean, _
                                       ByVal bMostrarTitulo As Boolean, _
                                       ByVal sIngresarMensaje As Boolean, _
                                       ByVal sTexto As String) As DataSet

        Dim dsHoras As New DataSet
        Dim iHoras As Integer

        Dim odLlenarInfo As New OperacionDataSet
        Dim sCadena As String = "Indice|I¬Descripcion|S"
        dsHoras = odLlenarInfo.Crear_DataSet_String(sCadena)
        ' Hours run from 1 to 23, so hour 0 is never listed.
        iHoras = 1
        If sIngresarMensaje = True Then
            sCadena = "Indice|0|I¬Descripcion|" & sTexto & "|S"
            dsHoras = odLlenarInfo.LlenaInfo_DataSet_String(dsHoras, sCadena)
        End If
        While (iHoras <= 23)

            Dim sHorasTexto As String
            Dim sHoras As String
            Dim sIndice As String
            Dim sMinutos As String
            ' With the half-hour flag set, whole-hour rows get a ":00" suffix and a four-digit
            ' index. For example, hour 14 in 12-hour mode with a title gives index "1400" and text
            ' "02:00 PM".
            If bMostrar30Minutos = True Then
                sMinutos = ":00"
            Else
                sMinutos = ""
            End If
            If bHoraMilitar = True Then
                If bMostrarTitulo = True Then
                    sHorasTexto = " Horas"
                Else
                    sHorasTexto = ""
                End If
                sHoras = FormateaConceroInicial(iHoras.ToString)
            Else
                ' In 12-hour mode, hours above 12 are shown with 12 subtracted and a PM suffix,
                ' and hour 12 keeps its number with PM, but only when a title is shown. Without a
                ' title the hours above 12 are marked "X" and skipped, so only 01 to 12 are listed.
                If iHoras > 12 Then
                    If bMostrarTitulo = True Then
                        sHorasTexto = " PM"
                        sHoras = FormateaConceroInicial((iHoras - 12).ToString)
                    Else
                        sHorasTexto = ""
                        sHoras = "X"
                    End If
                Else
                    If bMostrarTitulo = True Then
                        sHorasTexto = If(iHoras = 12, " PM", " AM")
                    Else
                        sHorasTexto = ""
                    End If
                    sHoras = FormateaConceroInicial(iHoras.ToString)
                End If
            End If
            ' The index always uses the 24-hour number, even when the description shows the
            ' 12-hour form, so the indexes stay unique and sortable.
            If bMostrar30Minutos = True Then
                sIndice = FormateaConceroInicial(iHoras.ToString) & "00"
            Else
                sIndice = FormateaConceroInicial(iHoras.ToString)
            End If

            ' "X" marks the hours above 12 that are dropped in 12-hour mode without a title.
            If sHoras <> "X" Then
                sCadena = "Indice|" & sIndice & "|I¬Descripcion|" & sHoras & sMinutos & sHorasTexto & "|S"
                dsHoras = odLlenarInfo.LlenaInfo_DataSet_String(dsHoras, sCadena)
            End If


            'inicio 30 minutos
            If bMostrar30Minutos = True Then
                sMinutos = ":30"
            Else
                sMinutos = ""
            End If
            ' Recomputes the same hour text as the whole-hour row, so the ":30" row differs from
            ' it only in its suffix and in an index ending in "30". For example, hour 9 in 24-hour
            ' mode with a title gives index "0930" and text "09:30 Horas".
            If bMostrar30Minutos = True Then
                If bHoraMilitar = True Then
                    If bMostrarTitulo = True Then
                        sHorasTexto = " Horas"
                    Else
                        sHorasTexto = ""
                    End If
                    sHoras = FormateaConceroInicial(iHoras.ToString)
                Else
                    If iHoras > 12 Then
                        If bMostrarTitulo = True Then
                            sHorasTexto = " PM"
                            sHoras = FormateaConceroInicial((iHoras - 12).ToString)
                        Else
                            sHorasTexto = ""
                            sHoras = "X"
                        End If

                    Else
                        If bMostrarTitulo = True Then
                            sHorasTexto = If(iHoras = 12, " PM", " AM")
                        Else
                            sHorasTexto = ""
                        End If
                        sHoras = FormateaConceroInicial(iHoras.ToString)
                    End If

                End If
                sIndice = FormateaConceroInicial(iHoras.ToString) & "30"
                If sHoras <> "X" Then
                    ' When only whole hours are requested, the half-hour row is built but not
                    ' added.
                    If bMostrar00Minutos = False Then
                        sCadena = "Indice|" & sIndice & "|I¬Descripcion|" & sHoras & sMinutos & sHorasTexto & "|S"
                        dsHoras = odLlenarInfo.LlenaInfo_DataSet_String(dsHoras, sCadena)
                    End If


                End If
            End If


            iHoras += 1
        End While
        Return dsHoras
    End Function

    Public Function Llenar_Dia_Actual(ByVal ApartirDiaActual As Boolean, _
                                      ByVal dMes As Integer, _
                                      ByVal dAnio As Integer, _
                                      ByVal sIngresarMensaje As Boolean, _
                                      ByVal sTexto As String) As DataSet

        Dim dsDia As New DataSet
        Dim iDiasMaximos As Integer
        Dim dFecha As Date

        Dim odLlenarInfo As New OperacionDataSet
        Dim sCadena As String = "Indice|I¬Descripcion|S"
        dsDia = odLlenarInfo.Crear_DataSet_String(sCadena)

        ' Day 0 of the following month is the last day of dMes, so Day() gives the month's length.
        ' For example, February of a leap year gives 29. For December, month 13 rolls over into
        ' January of the next year, and its day 0 is the 31st.
        dFecha = DateSerial(dAnio, dMes + 1, 0)
        iDiasMaximos = Day(dFecha)
        Dim iDiaMinimo As Integer

        If ApartirDiaActual = True And dMes = Now.Month And dAnio = Now.Year Then
            ' Today's day is taken from the clock only for the current month and year.
            iDiaMinimo = Now.Day
        Else
            iDiaMinimo = 1
        End If
        If sIngresarMensaje = True Then
            sCadena = "Indice|0|I¬Descripcion|" & sTexto & "|S"
            dsDia = odLlenarInfo.LlenaInfo_DataSet_String(dsDia, sCadena)
        End If
        ' If the start day is already past the month's last day, no day rows are added, and the
        ' result holds at most the prompt row.
        While (iDiaMinimo <= iDiasMaximos)
            Dim sDia As String = FormateaConceroInicial(iDiaMinimo.ToString)
            sCadena = "Indice|" & sDia & "|I¬Descripcion|" & sDia & "|S"
            dsDia = odLlenarInfo.LlenaInfo_DataSet_String(dsDia, sCadena)
            iDiaMinimo += 1

        End While
        Return dsDia


    End Function
    Public Function Llenar_Dia(ByVal sIngresarMensaje As Boolean, _
                               ByVal sTexto As String) As DataSet


        Dim dsDia As New DataSet
        Dim iDias As Integer

        Dim odLlenarInfo As New OperacionDataSet
        Dim sCadena As String = "Indice|I¬Descripcion|S"
        dsDia = odLlenarInfo.Crear_DataSet_String(sCadena)
        iDias = 1
        If sIngresarMensaje = True Then
            sCadena = "Indice|0|I¬Descripcion|" & sTexto & "|S"
            dsDia = odLlenarInfo.LlenaInfo_DataSet_String(dsDia, sCadena)
        End If
        ' Always lists 1 to 31, whatever the month, so days such as 30 or 31 appear even for
        ' February.
        While (iDias <= 31)
            Dim sDia As String = FormateaConceroInicial(iDias.ToString)
            sCadena = "Indice|" & sDia & "|I¬Descripcion|" & sDia & "|S"
            dsDia = odLlenarInfo.LlenaInfo_DataSet_String(dsDia, sCadena)
            iDias += 1
        End While
        Return dsDia


    End Function

    Public Function Llenar_Mes(ByVal iTipoFormatoMes As Integer, _
                               ByVal sIngresarMensaje As Boolean, _
                               ByVal sTexto As String) As DataSet


        Dim dsMes As New DataSet
        Dim iMeses As Integer

        Dim odLlenarInfo As New OperacionDataSet
        Dim sCadena As String = "Indice|I¬Descripcion|S"
        dsMes = odLlenarInfo.Crear_DataSet_String(sCadena)
        iMeses = 1
        If sIngresarMensaje = True Then
            sCadena = "Indice|0|I¬Descripcion|" & sTexto & "|S"
            dsMes = odLlenarInfo.LlenaInfo_DataSet_String(dsMes, sCadena)
        End If
        While (iMeses <= 12)
            ' The index is always the two-digit month number, whatever text format iTipoFormatoMes
            ' selects.
            Dim sMes As String = ExtraeDescripcionMes(iMeses, iTipoFormatoMes)
            Dim sMesIndice As String = FormateaConceroInicial(iMeses.ToString)

            sCadena = "Indice|" & sMesIndice & "|I¬Descripcion|" & sMes & "|S"
            dsMes = odLlenarInfo.LlenaInfo_DataSet_String(dsMes, sCadena)
            iMeses += 1
        End While
        Return dsMes


    End Function

    Private Function ExtraeDescripcionMes(ByVal iMes As Integer, _
                                          ByVal iTipo As Integer) As String
        Dim sTipoMes As String
        Dim sMes As String

        Select Case iMes
            Case 1
                sMes = "Enero"
            Case 2
                sMes = "Febrero"
            Case 3
                sMes = "Marzo"
            Case 4
                sMes = "Abril"
            Case 5
                sMes = "Mayo"
            Case 6
                sMes = "Junio"
            Case 7
                sMes = "Julio"
            Case 8
                sMes = "Agosto"
            Case 9
                sMes = "Septiembre"
            Case 10
                sMes = "Octubre"
            Case 11
                sMes = "Noviembre"
            Case 12
                sMes = "Diciembre"
        End Select

        ' For month 9, format 1 gives "09", 2 gives "Sep", 3 gives "SEP", 4 gives "Septiembre" and
        ' 5 gives "SEPTIEMBRE". Any other format code matches no case, so sTipoMes stays Nothing.
        Select Case iTipo
            Case 1
                sTipoMes = FormateaConceroInicial(iMes.ToString)
            Case 2
                sTipoMes = Mid(sMes, 1, 3)
            Case 3
                sTipoMes = Mid(sMes, 1, 3).ToUpper
            Case 4
                sTipoMes = sMes
            Case 5
                sTipoMes = sMes.ToUpper

        End Select
        Return sTipoMes

    End Function
    Public Function Llenar_Anio(ByVal iAnioInicial As Integer, _
                                ByVal iNumeroAniosPartiendoDelActual As Integer, _
                                ByVal sIngresarMensaje As Boolean, _
                                ByVal sTexto As String) As DataSet
        Dim dsAños As New DataSet
        Dim odLlenarInfo As New OperacionDataSet
        Dim sCadena As String = "Indice|I¬Descripcion|S"
        dsAños = odLlenarInfo.Crear_DataSet_String(sCadena)
        ' The current year is read from the clock as a four-digit string and converted back to an
        ' integer.
        Dim iAnioActual As Integer = CInt(Val(Now.ToString("yyyy")))
        ' The range is inclusive at both ends. For example, if the current year is Y, iAnioInicial
        ' is Y-2 and iNumeroAniosPartiendoDelActual is 1, the rows are Y-2 through Y+1, four in
        ' all. A negative count can leave the range empty.
        Dim iAnioMaximo As Integer = iAnioActual + iNumeroAniosPartiendoDelActual
        Dim iAnioMinimo As Integer
        If sIngresarMensaje = True Then
            sCadena = "Indice|0|I¬Descripcion|" & sTexto & "|S"
            dsAños = odLlenarInfo.LlenaInfo_DataSet_String(dsAños, sCadena)
        End If
        ' A start year after the current year produces a single message row with index 0 instead
        ' of any years. It is added after the optional prompt, so both rows can carry index 0.
        If iAnioInicial > iAnioActual Then
            sCadena = "Indice|0|I¬Descripcion|Año Inicial supera la Fecha actual|S"
            dsAños = odLlenarInfo.LlenaInfo_DataSet_String(dsAños, sCadena)
            Return dsAños
        End If
        iAnioMinimo = iAnioInicial
        While (iAnioMinimo <= iAnioMaximo)
            sCadena = "Indice|" & iAnioMinimo.ToString & "|I¬Descripcion|" & iAnioMinimo.ToString & "|S"
            dsAños = odLlenarInfo.LlenaInfo_DataSet_String(dsAños, sCadena)
            iAnioMinimo += 1
        End While
        Return dsAños
    End Function
    Public Function Llenar_Mes_Anio(ByVal dFechaInicial As Date, _
                               ByVal iTipoFormatoMes As Integer, _
                               ByVal sSimboloSeparacion As String, _
                               ByVal iNumeroMeses As String, _
                               ByVal sIngresarMensaje As Boolean, _
                               ByVal sTexto As String) As DataSet

        Dim dsMes As New DataSet
        Dim iMeses As Integer
        Dim dFecha As Date
        Dim odLlenarInfo As New OperacionDataSet
        Dim sCadena As String = "Indice|I¬Descripcion|S"
        dsMes = odLlenarInfo.Crear_DataSet_String(sCadena)
        iMeses = 0

        If sIngresarMensaje = True Then
            sCadena = "Indice|0|I¬Descripcion|" & sTexto & "|S"
            dsMes = odLlenarInfo.LlenaInfo_DataSet_String(dsMes, sCadena)
        End If
        ' The count arrives as a string and is converted on each pass, so a non-numeric value
        ' raises an InvalidCastException. The comparison is inclusive, so a count of N yields N+1
        ' months, starting with dFechaInicial's own month.
        While (iMeses <= CDbl(iNumeroMeses))
            ' Each month is added to the original start date rather than to the previous result,
            ' and DateAdd clamps the day to the target month's length. For example, a start on the
            ' 31st still lands in the intended month.
            dFecha = DateAdd(DateInterval.Month, iMeses, dFechaInicial)

            Dim sMes As String = ExtraeDescripcionMes(dFecha.Month, iTipoFormatoMes)
            ' The index holds only the month number, not the year. With a count of 12 or more, the
            ' same index appears for the same month in different years. For example, starting in
            ' March with a count of 12 gives two rows with index "03".
            Dim sMesIndice As String = FormateaConceroInicial(dFecha.Month.ToString)

            sCadena = "Indice|" & sMesIndice & "|I¬Descripcion|" & sMes & sSimboloSeparacion & dFecha.Year.ToString & "|S"
            dsMes = odLlenarInfo.LlenaInfo_DataSet_String(dsMes, sCadena)
            iMeses += 1
        End While
        Return dsMes


    End Function


End Class
