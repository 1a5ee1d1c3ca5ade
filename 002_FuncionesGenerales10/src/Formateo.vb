''' <summary>
''' Turns raw strings into display text and back: compact "HHMM[SS]" times and "YYYYMMDD" dates
''' become Spanish readable forms, and numeric strings become comma-grouped amounts with a percent
''' or dollar sign. It also pads, title-cases, spells out characters, strips accents or keywords,
''' swaps accented letters for HTML entities, rounds or truncates decimal text, and splits or
''' searches text. Overloads forward to private workers with defaults: "/" as date separator and
''' right-side padding. Truncar_Numero_Decimal reuses the padding worker, and ObtenerSubCadena calls
''' F_TotalElementos first to size its array. Most methods catch exceptions and return a fixed error
''' text or the exception message instead of throwing, so callers must check the returned text.
''' </summary>
Public Class Formateo
    ''' <summary>
    ''' Two-argument form with no 12-hour conversion; the result is exactly what Funcion_FormatoHora
    ''' gives.
    ''' </summary>
    Public Function FormatoHora(ByVal str_Hora As String, ByVal bl_SiSegundos As Boolean) As String
        Return Funcion_FormatoHora(str_Hora, bl_SiSegundos)
    End Function
    ''' <summary>
    ''' The input is first turned into "HH:MM" or "HH:MM:SS", then converted to 12-hour text only
    ''' when bl_MilitarToMediano is True. Example: "143005", seconds on, conversion on, prefix type
    ''' 2 gives "14:30:05", then hour 14 is reduced to 2 and passed through
    ''' M_MetodosFrecuentes.sFormateoXX, and " P.M." is appended. This overload has no Try block, so
    ''' an input that Funcion_FormatoHora rejects with "-" splits into one part, and reading
    ''' aHora(1) raises an exception to the caller.
    ''' </summary>
    Public Function FormatoHora(ByVal str_Hora As String, ByVal bl_SiSegundos As Boolean, ByVal bl_MilitarToMediano As Boolean, ByVal bl_MostrarPrefijoMediano As Boolean, ByVal int_TipoFormatoPrefijoMeridiano As Integer) As String
        Dim str_PrefijoMeridiano As String = "", str_Hora_Militar As String, Res_Hora As String = "", Res_Minutos As String = "", Res_Segundos As String = ""
        Dim aHora() As String
        str_Hora_Militar = Funcion_FormatoHora(str_Hora, bl_SiSegundos)
        If bl_MilitarToMediano Then
            ' The text holds two parts without seconds and three with them; Res_Segundos stays
            ' empty in the two-part case, and that decides the rebuild format further down.
            aHora = str_Hora_Militar.Split(":")
            If (aHora.Length = 2) Then
                Res_Hora = aHora(0)
                Res_Minutos = aHora(1)
            Else
                Res_Hora = aHora(0)
                Res_Minutos = aHora(1)
                Res_Segundos = aHora(2)
            End If
            ' Hours 00 to 11 and 24 take the AM prefix and every other hour takes PM, so 12 is PM.
            ' A prefix type outside 1 to 6 leaves str_PrefijoMeridiano empty.
            If Val(Res_Hora) <= 11 Or Val(Res_Hora) = 24 Then
                Select Case int_TipoFormatoPrefijoMeridiano
                    Case 1
                        str_PrefijoMeridiano = "AM"
                    Case 2
                        str_PrefijoMeridiano = "A.M."
                    Case 3
                        str_PrefijoMeridiano = "AM."
                    Case 4
                        str_PrefijoMeridiano = "am"
                    Case 5
                        str_PrefijoMeridiano = "a.m."
                    Case 6
                        str_PrefijoMeridiano = "am."
                End Select
            Else
                Select Case int_TipoFormatoPrefijoMeridiano
                    Case 1
                        str_PrefijoMeridiano = "PM"
                    Case 2
                        str_PrefijoMeridiano = "P.M."
                    Case 3
                        str_PrefijoMeridiano = "PM."
                    Case 4
                        str_PrefijoMeridiano = "pm"
                    Case 5
                        str_PrefijoMeridiano = "p.m."
                    Case 6
                        str_PrefijoMeridiano = "pm."
                End Select
            End If

            ' Only hours above 12 are shifted down, so "24" becomes 12 with an AM prefix, "12"
            ' stays 12, and "00" to "11" keep their digits. The text is rebuilt only in this
            ' branch; otherwise the original "HH:MM[:SS]" is kept.
            If Val(Res_Hora) > 12 Then
                Res_Hora = Val(Res_Hora) - 12
                Res_Hora = M_MetodosFrecuentes.sFormateoXX(Res_Hora)
                If Res_Segundos = "" Then
                    str_Hora_Militar = Res_Hora & ":" & Res_Minutos
                Else
                    str_Hora_Militar = Res_Hora & ":" & Res_Minutos & ":" & Res_Segundos
                End If
            End If

            ' If the prefix type was outside 1 to 6, this still appends a separating space, and
            ' the result ends with a trailing blank.
            If bl_MostrarPrefijoMediano Then
                str_Hora_Militar = str_Hora_Militar & " " & str_PrefijoMeridiano
            End If
        End If
        Return str_Hora_Militar
    End Function
    ''' <summary>
    ''' Reads fixed positions: characters 1 to 2 are hours, 3 to 4 are minutes and 5 to 6 are
    ''' seconds. No digit or range check is made. Text shorter than 4, or shorter than 6 when
    ''' seconds are asked for, returns "-" through the function-name variable after Exit Try. A
    ''' Nothing input fails on Length inside the Try and returns "Hora Erronea".
    ''' </summary>
    Public Function Funcion_FormatoHora(ByVal str_Hora As String, ByVal bl_SiSegundos As Boolean) As String
        Try
            Dim s_Hora, Temp_Minutos, Temp_Segundos As String
            If str_Hora.Length < 4 Then
                Funcion_FormatoHora = "-"
                Exit Try
            End If
            s_Hora = Mid(str_Hora, 1, 2)
            Temp_Minutos = Mid(str_Hora, 3, 2)
            If Not bl_SiSegundos Then
                ' Without seconds, anything after the fourth character is ignored, so "093015"
                ' gives "09:30".
                Funcion_FormatoHora = s_Hora & ":" & Temp_Minutos
                Exit Try
            End If
            If str_Hora.Length < 6 Then
                Funcion_FormatoHora = "-"
                Exit Try
            End If
            Temp_Segundos = Mid(str_Hora, 5, 2)
            Return s_Hora & ":" & Temp_Minutos & ":" & Temp_Segundos
        Catch ex As Exception
            Return "Hora Erronea"
        End Try
    End Function

    ''' <summary>
    ''' Shorthand for the "/" separator.
    ''' </summary>
    Public Function FormatoFecha(ByVal str_Fecha As String, ByVal int_TipoFormato As Integer) As String
        Return Funcion_FormatoFecha(str_Fecha, int_TipoFormato, "/")
    End Function
    Public Function FormatoFecha(ByVal str_Fecha As String, ByVal int_TipoFormato As Integer, ByVal str_CaracterSeparador As String) As String
        Return Funcion_FormatoFecha(str_Fecha, int_TipoFormato, str_CaracterSeparador)
    End Function
    ''' <summary>
    ''' Expects "YYYYMMDD" and checks only that there are at least 8 characters; characters past the
    ''' eighth are ignored. Day, month and year are cut out by position and then assembled according
    ''' to int_TipoFormato.
    ''' </summary>
    Private Function Funcion_FormatoFecha(ByVal str_Fecha As String, ByVal int_TipoFormato As Integer, ByVal str_CaracterSeparador As String) As String
        Dim F_Funcion As New FuncionesEspecificas
        Try
            Dim vmesCorto As String
            Dim vdia, vmes, vmes2, vano As String
            If str_Fecha.Length < 8 Then
                Funcion_FormatoFecha = "Fecha Erronea"
                Exit Try
            End If
            vdia = Mid(str_Fecha, 7, 2)
            vmes = Mid(str_Fecha, 5, 2)
            vano = Mid(str_Fecha, 1, 4)

            ' A month outside "01" to "12" leaves vmes2 and vmesCorto as Nothing, which join as empty
            ' text.
            Select Case vmes
                Case "01"
                    vmes2 = "Enero"
                    vmesCorto = "Ene"
                Case "02"
                    vmes2 = "Febrero"
                    vmesCorto = "Feb"
                Case "03"
                    vmes2 = "Marzo"
                    vmesCorto = "Mar"
                Case "04"
                    vmes2 = "Abril"
                    vmesCorto = "Abr"
                Case "05"
                    vmes2 = "Mayo"
                    vmesCorto = "May"
                Case "06"
                    vmes2 = "Junio"
                    vmesCorto = "Jun"
                Case "07"
                    vmes2 = "Julio"
                    vmesCorto = "Jul"
                Case "08"
                    vmes2 = "Agosto"
                    vmesCorto = "Ago"
                Case "09"
                    vmes2 = "Septiembre"
                    vmesCorto = "Sep"
                Case "10"
                    vmes2 = "Octubre"
                    vmesCorto = "Oct"
                Case "11"
                    vmes2 = "Noviembre"
                    vmesCorto = "Nov"
                Case "12"
                    vmes2 = "Diciembre"
                    vmesCorto = "Dic"
            End Select

            Dim dia_semana As String
            Dim diaSemana As Integer
            ' The day, month and year text is converted to a Date, and that conversion follows the
            ' current culture's date order. If it fails, the Catch returns "Fecha Erronea" for
            ' every int_TipoFormato, including formats that never show the weekday. Weekday counts
            ' Sunday as 1 by default, which the Select below depends on.
            diaSemana = Weekday(vdia & "/" & vmes & "/" & vano)
            Select Case diaSemana
                Case 1
                    dia_semana = "Domingo"
                Case 2
                    dia_semana = "Lunes"
                Case 3
                    dia_semana = "Martes"
                Case 4
                    dia_semana = "Miercoles"
                Case 5
                    dia_semana = "Jueves"
                Case 6
                    dia_semana = "Viernes"
                Case 7
                    dia_semana = "Sabado"
            End Select

            ' With "20240315": type 1 gives "15/03/2024", 2 gives "15/Marzo/2024", 6 gives
            ' "15/Mar/2024", 7 gives "a 15 de Marzo de 2024", 8 gives "2024/03/15" and 9 gives
            ' "\2024\03_Marzo\". Type 3 puts the weekday name and ", " before type 2's text.
            ' Unknown types return "Opción incorrecta".
            Select Case int_TipoFormato
                Case 1
                    Funcion_FormatoFecha = vdia & str_CaracterSeparador & vmes & str_CaracterSeparador & vano
                Case 2
                    Funcion_FormatoFecha = vdia & str_CaracterSeparador & vmes2 & str_CaracterSeparador & vano
                Case 3
                    Funcion_FormatoFecha = dia_semana & ", " & vdia & str_CaracterSeparador & vmes2 & str_CaracterSeparador & vano
                Case 4
                    Funcion_FormatoFecha = "a los " & vdia & " días del " & vmes2 & " de " & vano
                Case 5
                    ' Val turns the zero-padded day and year into numbers, so "05" is passed as 5,
                    ' and FuncionesEspecificas.ConvierteNumeroASTexto writes them out as words.
                    Funcion_FormatoFecha = "a los " & F_Funcion.ConvierteNumeroASTexto(Val(vdia)) & " días de " & vmes2 & " de " & F_Funcion.ConvierteNumeroASTexto(Val(vano))
                Case 6
                    Funcion_FormatoFecha = vdia & str_CaracterSeparador & vmesCorto & str_CaracterSeparador & vano
                Case 7
                    Funcion_FormatoFecha = "a " & vdia & " de " & vmes2 & " de " & vano
                Case 8
                    Funcion_FormatoFecha = vano & str_CaracterSeparador & vmes & str_CaracterSeparador & vdia
                Case 9 'Para Imágenes de Publicidad ( \2947\01_enero\ )
                    ' This type ignores str_CaracterSeparador and always uses backslashes around
                    ' the year and after the month pair.
                    Funcion_FormatoFecha = "\" & vano & "\" & vmes & "_" & vmes2 & "\"
                Case Else
                    Funcion_FormatoFecha = "Opción incorrecta"
            End Select
            Return Funcion_FormatoFecha
        Catch ex As Exception
            Return "Fecha Erronea"
        End Try
    End Function
    ''' <summary>
    ''' The integer part is grouped in threes from the right with commas, and the decimal part is
    ''' handled as follows. More than two decimals are cut to int_Digitos. One or two decimals, or
    ''' none, are padded to two and int_Digitos is ignored. Example: "1234567.891", True, 2 gives
    ''' "1,234,567.89 %". When int_Digitos exceeds the decimal digits available, Substring throws
    ''' and the result is "Dato Invalido".
    ''' </summary>
    Public Function FormatoPorcentaje(ByVal str_Porcentaje As String _
                                      , ByVal bl_Decimal As Boolean, ByVal int_Digitos As Integer) As String
        Try
            Dim int_Longitud, int_Contador, int_Diferencia, int_Cantidad_Grupos As Integer
            Dim str_Resultado As String
            Dim Probar_punto As Integer

            ' A comma counts as the decimal separator only after position 0; otherwise the text is
            ' split on ".".
            Probar_punto = str_Porcentaje.IndexOf(",")
            Dim antes() As String
            If Probar_punto > 0 Then
                antes = str_Porcentaje.Split(",")
            Else
                antes = str_Porcentaje.Split(".")
            End If
            str_Porcentaje = antes(0)
            int_Longitud = str_Porcentaje.Length
            Dim d_numero As Double = int_Longitud / 3
            ' The first group holds the int_Diferencia leftover digits (0 to 2), and each later
            ' group holds exactly three. For "123456", the groups are "", "123" and "456".
            int_Cantidad_Grupos = Math.Floor(d_numero)
            Dim a_ultimos3 As String() = New String(int_Cantidad_Grupos) {}
            int_Diferencia = int_Longitud - (int_Cantidad_Grupos * 3)

            If int_Cantidad_Grupos > 0 Then
                For int_Contador = 0 To int_Cantidad_Grupos
                    If int_Contador = 0 Then
                        a_ultimos3(int_Contador) = str_Porcentaje.Substring(0, int_Diferencia)
                    Else
                        a_ultimos3(int_Contador) = str_Porcentaje.Substring(int_Diferencia, 3)
                        int_Diferencia = int_Diferencia + 3
                    End If
                Next
                For int_Contador = 0 To int_Cantidad_Grupos
                    If int_Contador = 0 Then
                        str_Resultado = a_ultimos3(int_Contador)
                    Else
                        ' Skipping the comma after an empty or "-" leading group avoids results
                        ' such as ",123,456" or "-,123,456". For example, "-123456" has groups
                        ' "-", "123" and "456", which join to "-123,456".
                        If str_Resultado = "-" Or str_Resultado.Trim.Length = 0 Then 'Si es negativo, no va la coma
                            str_Resultado = str_Resultado & a_ultimos3(int_Contador)
                        Else
                            str_Resultado = str_Resultado & "," & a_ultimos3(int_Contador) 'La coma indica los 3 digitos siguientes
                        End If
                    End If
                Next
            Else
                ' With fewer than three integer digits no grouping is needed, and an empty integer
                ' part, as in ".5", is shown as "0".
                If str_Porcentaje.Length = 0 Then str_Porcentaje = "0"
                str_Resultado = str_Porcentaje
            End If
            ' Removes commas left at the front by inputs that start with one. For example, ",123"
            ' is not split, its groups are "," and "123", they join to ",,123", and this trims it
            ' to "123".
            str_Resultado = str_Resultado.TrimStart(",")

            ' Exactly two parts means a single separator. Input with two or more separators, such
            ' as "1.2.3", falls to the else branch, where ".00" is added and the remaining parts
            ' are discarded.
            If antes.Length = 2 Then '/////LOS DECIMALES
                If antes(1).Length > 2 Then
                    If bl_Decimal Then
                        str_Resultado = str_Resultado & "." & antes(1).Substring(0, int_Digitos) & " %"
                    Else
                        str_Resultado = str_Resultado & " %"
                    End If
                Else
                    If bl_Decimal Then
                        ' An input ending in the separator, as in "65.", has an empty decimal part
                        ' and gets "00", giving "65.00 %".
                        If antes(1).Length = 0 Then 'Arrastre desde Corde "65."
                            str_Resultado = str_Resultado & "." & antes(1) & "00" & " %"
                        Else
                            ' A single decimal digit is padded, so "7.5" gives "7.50 %".
                            If antes(1).Length = 1 Then
                                str_Resultado = str_Resultado & "." & antes(1) & "0" & " %"
                            Else
                                str_Resultado = str_Resultado & "." & antes(1) & " %"
                            End If
                        End If
                    Else
                        str_Resultado = str_Resultado & " %"
                    End If
                End If
            Else
                If bl_Decimal Then
                    str_Resultado = str_Resultado & ".00" & " %"
                Else
                    str_Resultado = str_Resultado & " %"
                End If
            End If
            Return str_Resultado
        Catch ex As Exception
            Return "Dato Invalido"
        End Try
    End Function

    ''' <summary>
    ''' Uses the same grouping and decimal rules as FormatoPorcentaje, but puts "$ " in front
    ''' instead of appending " %". For example, "1500", True gives "$ 1,500.00", and "65.", True
    ''' gives "$ 65.00".
    ''' </summary>
    Public Function FormatoPrecio(ByVal str_Precio As String _
                                  , ByVal bl_Decimal As Boolean, ByVal int_Digitos As Integer) As String
        Try
            Dim int_Longitud, int_Contador, int_Diferencia, int_Cantidad_Grupos As Integer
            Dim str_Resultado As String
            Dim Probar_punto As Integer

            Probar_punto = str_Precio.IndexOf(",")
            Dim antes() As String
            If Probar_punto > 0 Then
                antes = str_Precio.Split(",")
            Else
                antes = str_Precio.Split(".")
            End If
            str_Precio = antes(0)
            int_Longitud = str_Precio.Length
            Dim d_numero As Double = int_Longitud / 3
            int_Cantidad_Grupos = Math.Floor(d_numero)
            Dim a_ultimos3 As String() = New String(int_Cantidad_Grupos) {}
            int_Diferencia = int_Longitud - (int_Cantidad_Grupos * 3)

            If int_Cantidad_Grupos > 0 Then
                For int_Contador = 0 To int_Cantidad_Grupos
                    If int_Contador = 0 Then
                        a_ultimos3(int_Contador) = str_Precio.Substring(0, int_Diferencia)
                    Else
                        a_ultimos3(int_Contador) = str_Precio.Substring(int_Diferencia, 3)
                        int_Diferencia = int_Diferencia + 3
                    End If
                Next
                For int_Contador = 0 To int_Cantidad_Grupos
                    If int_Contador = 0 Then
                        str_Resultado = a_ultimos3(int_Contador)
                    Else
                        If str_Resultado = "-" Or str_Resultado.Trim.Length = 0 Then 'Si es negativo, no va la coma
                            str_Resultado = str_Resultado & a_ultimos3(int_Contador)
                        Else
                            str_Resultado = str_Resultado & "," & a_ultimos3(int_Contador) 'La coma indica los 3 digitos siguientes
                        End If
                    End If
                Next
            Else
                If str_Precio.Length = 0 Then str_Precio = "0"
                str_Resultado = str_Precio
            End If
            str_Resultado = str_Resultado.TrimStart(",")

            If antes.Length = 2 Then '/////LOS DECIMALES
                ' As in the percent version, more than two decimals are cut to int_Digitos, and a
                ' value larger than the number of digits available makes Substring throw, giving
                ' "Dato Invalido".
                If antes(1).Length > 2 Then
                    If bl_Decimal Then
                        str_Resultado = "$ " & str_Resultado & "." & antes(1).Substring(0, int_Digitos)
                    Else
                        str_Resultado = "$ " & str_Resultado
                    End If
                Else
                    If bl_Decimal Then
                        If antes(1).Length = 0 Then 'Arrastre desde Corde "65."
                            str_Resultado = "$ " & str_Resultado & "." & antes(1) & "00"
                        Else
                            If antes(1).Length = 1 Then
                                str_Resultado = "$ " & str_Resultado & "." & antes(1) & "0"
                            Else
                                str_Resultado = "$ " & str_Resultado & "." & antes(1)
                            End If
                        End If
                    Else
                        str_Resultado = "$ " & str_Resultado
                    End If
                End If
            Else
                If bl_Decimal Then
                    str_Resultado = "$ " & str_Resultado & ".00"
                Else
                    str_Resultado = "$ " & str_Resultado
                End If
            End If
            Return str_Resultado
        Catch ex As Exception
            Return "Dato Invalido"
        End Try
    End Function
    ''' <summary>
    ''' Groups only the integer part with commas and drops any decimals without rounding. For
    ''' example, "-1234.9" gives "-1,234". Unlike the other two number formatters, an empty integer
    ''' part stays empty rather than becoming "0".
    ''' </summary>
    Public Function FormatoCantidad(ByVal str_Cantidad As String) As String
        Try
            Dim int_Longitud, int_Contador, int_Diferencia, int_Cantidad_Grupos As Integer
            Dim str_Resultado As String
            Dim Probar_punto As Integer

            Probar_punto = str_Cantidad.IndexOf(",")
            Dim antes() As String
            If Probar_punto > 0 Then
                antes = str_Cantidad.Split(",")
            Else
                antes = str_Cantidad.Split(".")
            End If
            str_Cantidad = antes(0)
            int_Longitud = str_Cantidad.Length
            Dim d_numero As Double = int_Longitud / 3
            int_Cantidad_Grupos = Math.Floor(d_numero)
            Dim a_ultimos3 As String() = New String(int_Cantidad_Grupos) {}
            int_Diferencia = int_Longitud - (int_Cantidad_Grupos * 3)

            If int_Cantidad_Grupos > 0 Then
                For int_Contador = 0 To int_Cantidad_Grupos
                    If int_Contador = 0 Then
                        a_ultimos3(int_Contador) = str_Cantidad.Substring(0, int_Diferencia)
                    Else
                        a_ultimos3(int_Contador) = str_Cantidad.Substring(int_Diferencia, 3)
                        int_Diferencia = int_Diferencia + 3
                    End If
                Next
                For int_Contador = 0 To int_Cantidad_Grupos
                    If int_Contador = 0 Then
                        str_Resultado = a_ultimos3(int_Contador)
                    Else
                        str_Resultado = str_Resultado & "," & a_ultimos3(int_Contador)
                    End If
                Next
            Else
                str_Resultado = str_Cantidad
            End If
            str_Resultado = str_Resultado.TrimStart(",").Replace("-,", "-")

            Return str_Resultado
        Catch ex As Exception
            Return "Dato Invalido"
        End Try
    End Function
    ''' <summary>
    ''' Upper-cases the text and joins its characters with "-", writing each digit as its Spanish
    ''' word and dropping hyphens already in the input. For example, "a1-b" gives "A-UNO-B". The
    ''' separator is added based on the character's position, not on what has been written so far,
    ''' so an input that starts with "-" produces output that starts with "-". A Nothing input fails
    ''' on ToUpper before the Try and throws to the caller.
    ''' </summary>
    Public Function Cadena_to_Deletreo(ByVal str_Cadena As String) As String
        str_Cadena = str_Cadena.ToUpper
        Try
            Dim dbl_i As Double, str_Caracter As String, res As Double
            Cadena_to_Deletreo = ""
            For dbl_i = 1 To str_Cadena.Length Step 1
                str_Caracter = Mid(str_Cadena, dbl_i, 1)
                If str_Caracter <> "-" Then
                    If dbl_i > 1 Then
                        Cadena_to_Deletreo = Cadena_to_Deletreo & "-"
                    End If
                    ' Each single character is tested on its own, so only the digits 0 to 9 reach
                    ' the word mapping; letters, spaces and other symbols are copied unchanged.
                    If IsNumeric(str_Caracter) Then
                        res = Val(str_Caracter)
                        If res = 0 Then : str_Caracter = "CERO"
                        ElseIf res = 1 Then : str_Caracter = "UNO"
                        ElseIf res = 2 Then : str_Caracter = "DOS"
                        ElseIf res = 3 Then : str_Caracter = "TRES"
                        ElseIf res = 4 Then : str_Caracter = "CUATRO"
                        ElseIf res = 5 Then : str_Caracter = "CINCO"
                        ElseIf res = 6 Then : str_Caracter = "SEIS"
                        ElseIf res = 7 Then : str_Caracter = "SIETE"
                        ElseIf res = 8 Then : str_Caracter = "OCHO"
                        ElseIf res = 9 Then : str_Caracter = "NUEVE"
                        End If
                        Cadena_to_Deletreo = Cadena_to_Deletreo & str_Caracter
                    Else
                        Cadena_to_Deletreo = Cadena_to_Deletreo & str_Caracter
                    End If
                End If
            Next dbl_i
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Converts a display date to "YYYYMMDD". Exactly 10 characters are read as day, month and year
    ''' at fixed positions, and the separators are not checked: "15/03/2024" gives "20240315".
    ''' Longer text must have a Spanish month name or abbreviation between two separators:
    ''' "15/Marzo/2024" gives "20240315". Anything else returns "Fecha Incorrecta".
    ''' </summary>
    Public Function Formato_Fecha_BaseDatos(ByVal str_Fecha As String) As String
        Dim larg As Integer, vdia As String, vmes As String, vano As String, vpos1, vpos2 As Integer
        Try
            larg = str_Fecha.Length
            If larg = 10 Then
                vdia = Mid(str_Fecha, 1, 2)
                vmes = Mid(str_Fecha, 4, 2)
                vano = Mid(str_Fecha, 7, 4)
                Formato_Fecha_BaseDatos = vano & vmes & vdia
            ElseIf larg > 10 Then
                ' Each separator is searched first as "/" and then as "-", and the second search
                ' is independent of the first, so mixed forms such as "15/Mar-2024" are accepted.
                vpos1 = InStr(1, str_Fecha, "/", CompareMethod.Binary)
                If vpos1 = 0 Then
                    vpos1 = InStr(1, str_Fecha, "-", CompareMethod.Binary)
                End If
                If vpos1 = 0 Then
                    Formato_Fecha_BaseDatos = "Fecha Incorrecta"
                    Exit Try
                End If
                vpos2 = InStr((vpos1 + 1), str_Fecha, "/", CompareMethod.Binary)
                If vpos2 = 0 Then
                    vpos2 = InStr((vpos1 + 1), str_Fecha, "-", CompareMethod.Binary)
                End If
                If vpos2 = 0 Then
                    Formato_Fecha_BaseDatos = "Fecha Incorrecta"
                    Exit Try
                End If
                ' The day is always the first two characters and the year is the four characters
                ' after the second separator. The month is the text between the separators, of
                ' length vpos2 - vpos1 - 1. A numeric month in long text, as in "15/03/2024
                ' 10:00", does not match any case and is rejected.
                vdia = Mid(str_Fecha, 1, 2)
                vmes = Mid(str_Fecha, vpos1 + 1, vpos2 - (vpos1 + 1))
                vano = Mid(str_Fecha, vpos2 + 1, 4)

                ' Month names are matched case-insensitively because vmes is upper-cased; any
                ' other text, including a numeric month, ends in "Fecha Incorrecta".
                Select Case vmes.ToUpper
                    Case "ENERO", "ENE"
                        vmes = "01"
                    Case "FEBRERO", "FEB"
                        vmes = "02"
                    Case "MARZO", "MAR"
                        vmes = "03"
                    Case "ABRIL", "ABR"
                        vmes = "04"
                    Case "MAYO", "MAY"
                        vmes = "05"
                    Case "JUNIO", "JUN"
                        vmes = "06"
                    Case "JULIO", "JUL"
                        vmes = "07"
                    Case "AGOSTO", "AGO"
                        vmes = "08"
                    Case "SEPTIEMBRE", "SEP"
                        vmes = "09"
                    Case "OCTUBRE", "OCT"
                        vmes = "10"
                    Case "NOVIEMBRE", "NOV"
                        vmes = "11"
                    Case "DICIEMBRE", "DIC"
                        vmes = "12"
                    Case Else
                        Formato_Fecha_BaseDatos = "Fecha Incorrecta"
                        Exit Try
                End Select
                Formato_Fecha_BaseDatos = vano & vmes & vdia
            ElseIf str_Fecha = "" Then
                Formato_Fecha_BaseDatos = "Fecha Incorrecta"
            Else
                Formato_Fecha_BaseDatos = "Fecha Incorrecta"
            End If
        Catch ex As Exception
            Return "Fecha Incorrecta"
        End Try
    End Function
    ''' <summary>
    ''' Lower-cases the whole text, then upper-cases the first character and every character that
    ''' follows a space. For example, "hola MUNDO" gives "Hola Mundo". Other word breaks, such as
    ''' hyphens or line breaks, do not trigger a capital, and empty input is returned unchanged.
    ''' </summary>
    Public Function Cadena_a_FormatoTitulo(ByVal str_Cadena As String) As String
        Dim A_C, V_Cadena As String, l_ind As Integer
        Try
            V_Cadena = str_Cadena.ToUpper
            V_Cadena = V_Cadena.ToLower
            A_C = Mid(V_Cadena, 1, 1)

            If str_Cadena.Length = 0 Then
                Cadena_a_FormatoTitulo = str_Cadena
                Exit Try
            End If

            V_Cadena = A_C.ToUpper & Mid(V_Cadena, 2, Len(V_Cadena) - 1)
            l_ind = 1
            While l_ind > 0
                ' InStr returns the 1-based position of the next space, or 0 when there are no
                ' more, which ends the loop through the Else branch.
                l_ind = InStr(l_ind, V_Cadena, " ")
                If l_ind > 0 Then
                    A_C = Mid(V_Cadena, l_ind + 1, 1)
                    ' The string is rebuilt from three parts: the text up to and including the
                    ' space, the capitalised next character, and the rest of the text. Mid
                    ' tolerates lengths past the end, so a trailing space just adds an empty
                    ' character.
                    V_Cadena = Mid(V_Cadena, 1, l_ind) & A_C.ToUpper & Mid(V_Cadena, l_ind + 2, Len(V_Cadena) - l_ind + 2)
                Else
                    Cadena_a_FormatoTitulo = V_Cadena
                    Exit Try
                End If
                ' The search restarts one position after the space just handled, so the same space
                ' is not found again.
                l_ind = l_ind + 1
            End While

            Cadena_a_FormatoTitulo = V_Cadena
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Pads on the right by default. Text already at or above the requested length is returned
    ''' unchanged and never truncated.
    ''' </summary>
    Public Function Rellena_Cadena(ByVal str_Cadena As String, ByVal int_Longitud_Requerida As Integer, ByVal bl_IsHTML As Boolean, ByVal str_Caracter As String) As String
        Return Rellenado_de_Cadena(str_Cadena, int_Longitud_Requerida, bl_IsHTML, str_Caracter, False)
    End Function
    Public Function Rellena_Cadena(ByVal str_Cadena As String, ByVal int_Longitud_Requerida As Integer, ByVal bl_IsHTML As Boolean, ByVal str_Caracter As String, ByVal RellenadoIzq As Boolean) As String
        Return Rellenado_de_Cadena(str_Cadena, int_Longitud_Requerida, bl_IsHTML, str_Caracter, RellenadoIzq)
    End Function
    ''' <summary>
    ''' Builds int_Longitud_Requerida minus the current length copies of str_Caracter, then attaches
    ''' them before or after the text. For example, "7", 3, False, "0", True gives "007".
    ''' </summary>
    Private Function Rellenado_de_Cadena(ByVal str_Cadena As String, ByVal int_Longitud_Requerida As Integer, ByVal bl_IsHTML As Boolean, ByVal str_Caracter As String, ByVal RellenadoIzq As Boolean)
        Try
            If str_Cadena.Length < int_Longitud_Requerida Then
                Dim int_Contador As Integer, Cadena_Final As String = ""
                For int_Contador = 1 To (int_Longitud_Requerida - str_Cadena.Length) Step 1
                    ' In HTML mode each pad space becomes "&nbsp;", so the string is longer than
                    ' int_Longitud_Requerida while displaying at that width. A multi-character
                    ' str_Caracter likewise adds its full length per position.
                    If str_Caracter = " " Then
                        If bl_IsHTML Then
                            Cadena_Final = Cadena_Final & "&nbsp;"
                        Else
                            Cadena_Final = Cadena_Final & " "
                        End If
                    Else
                        Cadena_Final = Cadena_Final & str_Caracter
                    End If
                Next
                If Not RellenadoIzq Then
                    Return str_Cadena & Cadena_Final
                Else
                    Return Cadena_Final & str_Cadena
                End If
            Else
                Return str_Cadena
            End If
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Walks the text with a three-character window. The marker "@@|" becomes "@ " and the window
    ''' then skips past all three characters. Any other "@" becomes a space. CR or LF becomes
    ''' "&lt;br&gt;" in HTML mode and is dropped otherwise. All other characters are copied as they
    ''' are.
    ''' </summary>
    Public Function Formatea_FichaHistorica(ByVal str_Cadena As String, ByVal bl_IsHTML As Boolean) As String
        Dim vchar_actual, vchar_siguiente, vchar_Tercero As Char, int_Contador As Integer
        Dim Status_Comienzo_texto As Integer, FichaHistorica As String
        Try
            int_Contador = 0
            For Each Value As Char In str_Cadena
                Try
                    ' int_Contador moves faster than the For Each when markers are skipped, so the
                    ' loop ends when the window runs past the end and Substring throws
                    ' ArgumentOutOfRangeException. The For Each count does not set when the loop
                    ' stops.
                    vchar_actual = str_Cadena.Substring(int_Contador, 1)
                    vchar_siguiente = str_Cadena.Substring(int_Contador + 1, 1)
                    vchar_Tercero = str_Cadena.Substring(int_Contador + 2, 1)
                Catch exA As System.ArgumentOutOfRangeException

                    If Status_Comienzo_texto = 1 Or Status_Comienzo_texto = 2 Then Exit For
                    Status_Comienzo_texto = 0
                    Exit For
                End Try

                If vchar_actual = "@" Then
                    If vchar_siguiente = "@" Then
                        If vchar_Tercero = "|" Then
                            ' The marker writes "@" here and the unconditional space below, and
                            ' Status_Comienzo_texto records that a marker was seen.
                            FichaHistorica = FichaHistorica & "@"
                            int_Contador = int_Contador + 2
                            Status_Comienzo_texto = 1
                        End If
                        FichaHistorica = FichaHistorica & " "
                    Else
                        FichaHistorica = FichaHistorica & " "
                    End If
                ElseIf Asc(vchar_actual) = 10 Or Asc(vchar_actual) = 13 Then
                    If bl_IsHTML Then FichaHistorica = FichaHistorica & "<br>"
                Else
                    FichaHistorica = FichaHistorica & vchar_actual
                End If
                int_Contador = int_Contador + 1
            Next
            ' Runs only when no "@@|" marker was found, and appends the last two characters that
            ' the three-character window could not reach, turning "@" into a space. Input shorter
            ' than two characters makes these Substring calls throw, and the outer Catch returns
            ' the exception message.
            If Status_Comienzo_texto = 0 Then
                vchar_actual = str_Cadena.Substring(int_Contador, 1)
                vchar_siguiente = str_Cadena.Substring(int_Contador + 1, 1)
                If vchar_actual = "@" Then FichaHistorica = FichaHistorica & " " Else : FichaHistorica = FichaHistorica & vchar_actual
                If vchar_siguiente = "@" Then FichaHistorica = FichaHistorica & " " Else : FichaHistorica = FichaHistorica & vchar_siguiente
            End If

            Return FichaHistorica
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Each character of ConAcentos is replaced by the character at the same index in SinAcentos.
    ''' Both strings hold 40 entries in groups of eight per vowel, with four lower-case and four
    ''' upper-case forms in each group. The loop runs over SinAcentos.Length, so the two strings
    ''' must stay the same length and in the same order. The letters listed in the comment below are
    ''' not handled by this table.
    ''' </summary>
    Public Function Quita_Acentos(ByVal Texto As String) As String
        Try
            Dim ConAcentos, SinAcentos, CaracterOriginal, CaracterSustituto As String, indice As Integer
            'Acentos sin sustituir: 
            'Letras latinas extendidas (á é í ó ú à è ì ò ù ä ë ï ö ü Á É Í Ó Ú À È Ì Ò Ù Ä Ë Ï Ö Ü â ê î ô û Â Ê Î Ô Û Ã Õ ã õ )
            'Caracteres especiales ( Ç ç Ý ý ¥ © ± ¿ « » )
            ConAcentos = Chr(224) & Chr(225) & Chr(226) & Chr(228) & Chr(192) & Chr(193) & Chr(194) & Chr(196)
            ConAcentos = ConAcentos & Chr(232) & Chr(233) & Chr(234) & Chr(235) & Chr(200) & Chr(201) & Chr(202) & Chr(203)
            ConAcentos = ConAcentos & Chr(236) & Chr(237) & Chr(238) & Chr(239) & Chr(204) & Chr(205) & Chr(206) & Chr(207)
            ConAcentos = ConAcentos & Chr(242) & Chr(243) & Chr(244) & Chr(246) & Chr(210) & Chr(211) & Chr(212) & Chr(214)
            ConAcentos = ConAcentos & Chr(249) & Chr(250) & Chr(251) & Chr(252) & Chr(217) & Chr(218) & Chr(219) & Chr(220)
            SinAcentos = "aaaaAAAA"
            SinAcentos = SinAcentos & "eeeeEEEE"
            SinAcentos = SinAcentos & "iiiiIIII"
            SinAcentos = SinAcentos & "ooooOOOO"
            SinAcentos = SinAcentos & "uuuuUUUU"
            ' Each character replacement runs across the whole text, so the cost grows with the
            ' table size times the text length.
            For indice = 0 To SinAcentos.Length - 1
                CaracterOriginal = ConAcentos.Substring(indice, 1)
                CaracterSustituto = SinAcentos.Substring(indice, 1)
                Texto = Texto.Replace(CaracterOriginal, CaracterSustituto)
            Next
            Quita_Acentos = Texto
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' The Select works as a 12-entry table of character and entity pairs, applied in order to the
    ''' whole text. For example, "Año" gives "A&amp;ntilde;o". Text that already contains entities
    ''' or an "&amp;" is left as it is.
    ''' </summary>
    Public Function Cambia_Acentos_HTML(ByVal Texto As String) As String
        Try
            Dim Caracter_Original As String = "", Caracter_Html As String = ""
            For Indice As Integer = 1 To 12 Step 1
                Select Case Indice
                    Case 1 : Caracter_Original = Chr(225) : Caracter_Html = "&aacute;" 'á
                    Case 2 : Caracter_Original = Chr(193) : Caracter_Html = "&Aacute;" 'Á
                    Case 3 : Caracter_Original = Chr(233) : Caracter_Html = "&eacute;" 'é
                    Case 4 : Caracter_Original = Chr(201) : Caracter_Html = "&Eacute;" 'É
                    Case 5 : Caracter_Original = Chr(237) : Caracter_Html = "&iacute;" 'í
                    Case 6 : Caracter_Original = Chr(205) : Caracter_Html = "&Iacute;" 'Í
                    Case 7 : Caracter_Original = Chr(243) : Caracter_Html = "&oacute;" 'ó
                    Case 8 : Caracter_Original = Chr(211) : Caracter_Html = "&Oacute;" 'Ó
                    Case 9 : Caracter_Original = Chr(250) : Caracter_Html = "&uacute;" 'ú
                    Case 10 : Caracter_Original = Chr(218) : Caracter_Html = "&Uacute;" 'Ú
                    Case 11 : Caracter_Original = Chr(241) : Caracter_Html = "&ntilde;" 'ñ
                    Case 12 : Caracter_Original = Chr(209) : Caracter_Html = "&Ntilde;" 'Ñ
                End Select
                ' The IndexOf check only skips Replace when the letter is absent; the result is
                ' the same either way.
                If Texto.IndexOf(Caracter_Original) >= 0 Then Texto = Texto.Replace(Caracter_Original, Caracter_Html)
            Next
            Return Texto
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Rounds half up on the first dropped digit. Int floors the value, and the decimal digits are
    ''' found by the difference in text length, so str_Numero's integer part must print exactly as
    ''' Int's result. In practice that means a non-negative value with no leading zeros or "+" sign.
    ''' For example, "12.3456", 2 gives "12.35". Non-numeric text fails in Int before the Try and
    ''' throws to the caller.
    ''' </summary>
    Public Function Redondea_Cantidad(ByVal str_Numero As String, ByVal int_Decimales As Integer) As String
        Dim str_Parte_Entera As String = Int(str_Numero)
        Dim indice As Integer, pos_Decimal_Numero As String, resultado As Double
        Dim Longitud_Res As Integer
        Try
            If (Len(str_Numero) - Len(str_Parte_Entera)) = 0 Then
                pos_Decimal_Numero = ""
                For indice = 1 To int_Decimales Step 1
                    pos_Decimal_Numero = pos_Decimal_Numero & "0"
                Next
            Else
                ' The length difference includes the decimal separator, so subtracting 1 leaves
                ' only the digits after it. For example, "12.3456" minus "12" gives 5, and Right
                ' takes the last 4 digits, "3456".
                pos_Decimal_Numero = Right(str_Numero, (Len(str_Numero) - Len(str_Parte_Entera)) - 1)
            End If

            If (Len(pos_Decimal_Numero) >= int_Decimales + 1) Then
                pos_Decimal_Numero = Left(pos_Decimal_Numero, int_Decimales + 1)
                ' A one-character string comparison works here because the digit characters sort
                ' in numeric order.
                If Mid(pos_Decimal_Numero, int_Decimales + 1, 1) >= "5" Then
                    pos_Decimal_Numero = Left(pos_Decimal_Numero, int_Decimales)

                    Longitud_Res = pos_Decimal_Numero.Length
                    resultado = Val(pos_Decimal_Numero)
                    resultado = resultado + 1

                    ' A carry is detected when the incremented value gains a digit. For example,
                    ' "1.996", 2 turns "99" into 100, which has three digits, so the integer part
                    ' becomes 2. Because the value is text, + adds numerically under late binding.
                    ' Right then keeps "00", and the result is "2.00".
                    If Len(CStr(resultado)) = int_Decimales + 1 Then
                        str_Parte_Entera = str_Parte_Entera + 1
                    End If
                    pos_Decimal_Numero = Right(CStr(resultado), int_Decimales)

                    ' Adding 1 loses leading zeros, so they are restored to the original width.
                    ' For example, "1.045", 2 turns "04" into 5, which is padded back to "05",
                    ' giving "1.05".
                    indice = pos_Decimal_Numero.Length
                    While indice < Longitud_Res
                        pos_Decimal_Numero = "0" & pos_Decimal_Numero
                        indice += 1
                    End While
                Else
                    pos_Decimal_Numero = Left(pos_Decimal_Numero, int_Decimales)
                End If
            Else
                pos_Decimal_Numero = Left(pos_Decimal_Numero, int_Decimales)
            End If
            indice = pos_Decimal_Numero.Length
            ' Short decimal parts are padded with trailing zeros. For example, "3.1", 2 gives
            ' "3.10", and "7", 2 gives "7.00".
            While indice < int_Decimales
                pos_Decimal_Numero = pos_Decimal_Numero & "0"
                indice = indice + 1
            End While
            ' With no decimals asked for, only the integer part is returned.
            Redondea_Cantidad = str_Parte_Entera & If(int_Decimales > 0, "." & pos_Decimal_Numero, "")
            Return Redondea_Cantidad
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Cuts the decimal part to Decimales_a_Truncar digits without rounding, or pads it with zeros
    ''' to that width. For example, "3.14159", 2 gives "3.14", and "5", 3 gives "5.000". Only text
    ''' before the first two "." separators is used. A value of 0 leaves a trailing ".", and on
    ''' exception the result starts with "0|" followed by the message.
    ''' </summary>
    Public Function Truncar_Numero_Decimal(ByVal sNumeroDecimal As String, ByVal Decimales_a_Truncar As Integer) As String
        Dim vAntesPunto(4) As String, str_respuesta, str_Despues As String, str_Antes As String
        str_Antes = ""
        str_Despues = ""
        Try
            vAntesPunto = sNumeroDecimal.Split(".")
            If vAntesPunto.Length = 1 Then
                str_Antes = vAntesPunto(0)
                str_Despues = Rellenado_de_Cadena(str_Despues, Decimales_a_Truncar, False, "0", False)
            Else
                str_Antes = vAntesPunto(0)
                If vAntesPunto(1).Length < Decimales_a_Truncar Then
                    str_Despues = Rellenado_de_Cadena(vAntesPunto(1), Decimales_a_Truncar, False, "0", False)
                Else
                    str_Despues = vAntesPunto(1).Substring(0, Decimales_a_Truncar)
                End If
            End If
            str_respuesta = str_Antes & "." & str_Despues
            Return str_respuesta
        Catch ex As Exception
            str_respuesta = "0|" & ex.Message
            Return str_respuesta
        End Try
    End Function
    ''' <summary>
    ''' Matches are case-sensitive: only the all-lower-case and all-upper-case forms of each listed
    ''' word are removed, so mixed case such as "Select" stays. Each Replace is a single pass in the
    ''' order shown, so text joined by a removal is not scanned again. When Correo is True, "@" and
    ''' "-" are kept. On Error Resume Next lets any failing step fall through to the next one. Blank
    ''' or whitespace-only text is returned unchanged.
    ''' </summary>
    Public Function EliminaSimbolosSQL(ByVal Texto As String, ByVal Correo As Boolean) As String
        On Error Resume Next
        If Texto.Trim.Length = 0 Then Return Texto

        Dim Valor As String = Texto
        Valor = Replace(Valor, "[", "[" & Chr(0))
        Valor = Replace(Valor, "]", "[]]")
        Valor = Replace(Valor, "<", "")
        Valor = Replace(Valor, ">", "")
        Valor = Replace(Valor, "script", "")
        Valor = Replace(Valor, "select", "")
        Valor = Replace(Valor, "table", "")
        Valor = Replace(Valor, "create", "")
        Valor = Replace(Valor, "insert", "")
        Valor = Replace(Valor, "update", "")
        Valor = Replace(Valor, "delete", "")
        Valor = Replace(Valor, "drop", "")
        Valor = Replace(Valor, "exec", "")
        Valor = Replace(Valor, "declare", "")
        Valor = Replace(Valor, "alter", "")
        Valor = Replace(Valor, "union", "")
        Valor = Replace(Valor, "null", "")
        Valor = Replace(Valor, "schema", "")
        Valor = Replace(Valor, "execute", "")
        Valor = Replace(Valor, "SCRIPT", "")
        Valor = Replace(Valor, "SELECT", "")
        Valor = Replace(Valor, "TABLE", "")
        Valor = Replace(Valor, "CREATE", "")
        Valor = Replace(Valor, "INSERT", "")
        Valor = Replace(Valor, "UPDATE", "")
        Valor = Replace(Valor, "DELETE", "")
        Valor = Replace(Valor, "DROP", "")
        Valor = Replace(Valor, "EXEC", "")
        Valor = Replace(Valor, "DECLARE", "")
        Valor = Replace(Valor, "ALTER", "")
        Valor = Replace(Valor, "UNION", "")
        Valor = Replace(Valor, "NULL", "")
        Valor = Replace(Valor, "SCHEMA", "")
        Valor = Replace(Valor, "EXECUTE", "")
        Valor = Replace(Valor, ";", "")
        Valor = Replace(Valor, """", "")
        Valor = Replace(Valor, "[" & Chr(0), "[[]")
        Valor = Replace(Valor, "'", "")
        Valor = Replace(Valor, "%", "")
        Valor = Replace(Valor, "=", "")
        Valor = Replace(Valor, "&", "")
        Valor = Replace(Valor, "$", "")
        Valor = Replace(Valor, "(", "")
        Valor = Replace(Valor, ")", "")
        Valor = Replace(Valor, "\", "")
        Valor = Replace(Valor, ",", "")
        Valor = Replace(Valor, "+", "")
        If Correo = False Then
            Valor = Replace(Valor, "@", "")
            Valor = Replace(Valor, "-", "")
        End If
        Return Valor
    End Function
    ''' <summary>
    ''' Shortens text longer than iLongitudMaxima at the last space at or before that index and
    ''' appends "...". For example, "hola mundo feliz", 8 finds the space at index 4 and gives
    ''' "hola...". Text with no such space makes Substring get -1, and the Catch returns the
    ''' exception message.
    ''' </summary>
    Public Function ObtieneResumen(ByVal sCadena As String, ByVal iLongitudMaxima As Integer) As String
        Try
            If sCadena.Length > iLongitudMaxima Then
                Dim indice As Integer
                indice = sCadena.LastIndexOf(" ", iLongitudMaxima)
                Return sCadena.Substring(0, indice) & "..."
            Else
                Return sCadena
            End If
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Splits the text into chunks of up to iTamanioSubCadena characters. In whole-word mode each
    ''' chunk is shortened so that the next one begins on a space, and that space is kept at its
    ''' start. bColocarIndice prefixes each chunk with its 1-based number and "|". For example,
    ''' "hola mundo", 6 in whole-word mode gives "hola" and " mundo".
    ''' </summary>
    Public Function ObtenerSubCadena(ByVal sTexto As String, ByVal iTamanioSubCadena As Integer, ByVal bColocarIndice As Boolean, ByVal bObtenerPalabrasCompletas As Boolean) As String()
        Dim i_TamanioSubCadena As Integer = 0
        ' F_TotalElementos repeats the same chunking and returns the last index, which VB uses as
        ' the array's upper bound. For example, "abcdefghij", 4 returns 2, so the array has 3
        ' slots for "abcd", "efgh" and "ij".
        Dim a_SubCadenas(F_TotalElementos(sTexto, iTamanioSubCadena, bObtenerPalabrasCompletas)) As String
        Dim int_indice1 As Integer = 0
        Dim int_indice2 As Integer = 1
        Dim str_SubCadenas As String = ""
        If sTexto.Length <= iTamanioSubCadena Then
            If bColocarIndice Then
                a_SubCadenas(int_indice2 - 1) = int_indice2.ToString & "|" & sTexto
            Else
                a_SubCadenas(int_indice2 - 1) = sTexto
            End If
        Else
            While True
                i_TamanioSubCadena = iTamanioSubCadena
                If bObtenerPalabrasCompletas = True Then
                    While True
                        ' The end of the chunk is moved back until the character just after it is
                        ' a space. The loop stops without shrinking when that position is past the
                        ' end of the text.
                        If int_indice1 + i_TamanioSubCadena < sTexto.Length Then

                            If sTexto.Substring(int_indice1 + i_TamanioSubCadena, 1) = " " Then
                                Exit While
                            Else
                                i_TamanioSubCadena = i_TamanioSubCadena - 1
                            End If
                        Else
                            Exit While
                        End If
                    End While
                End If
                ' The last chunk takes whatever remains, which can be shorter or longer than
                ' iTamanioSubCadena in word mode.
                If int_indice1 + i_TamanioSubCadena < sTexto.Length Then
                    str_SubCadenas = sTexto.Substring(int_indice1, i_TamanioSubCadena)
                Else
                    str_SubCadenas = sTexto.Substring(int_indice1, sTexto.Length - int_indice1)
                End If
                If bColocarIndice Then
                    a_SubCadenas(int_indice2 - 1) = int_indice2.ToString & "|" & str_SubCadenas
                Else
                    a_SubCadenas(int_indice2 - 1) = str_SubCadenas
                End If
                int_indice2 = int_indice2 + 1
                int_indice1 = int_indice1 + i_TamanioSubCadena
                If int_indice1 >= sTexto.Length Then
                    Exit While
                End If
            End While
        End If
        Return a_SubCadenas
    End Function

#Region "Métodos Asociados"
    ''' <summary>
    ''' Counts chunks with the same cut rules as ObtenerSubCadena without building them. The result
    ''' is one less than the number of chunks, and text no longer than iTamanioSubCadena gives 0,
    ''' which is one slot. Any change to the cut logic must be made in both methods, or the array
    ''' will be sized wrong.
    ''' </summary>
    Private Function F_TotalElementos(ByVal sTexto As String, ByVal iTamanioSubCadena As Integer, ByVal bObtenerPalabrasCompletas As Boolean) As Integer
        Dim a_SubCadenas(50) As String
        Dim i_TamanioSubCadena As Integer = 0
        Dim int_indice1 As Integer = 0
        Dim int_indice2 As Integer = 0
        Dim str_SubCadenas As String = ""
        If sTexto.Length <= iTamanioSubCadena Then
            int_indice2 = 0
        Else
            While True
                i_TamanioSubCadena = iTamanioSubCadena
                If bObtenerPalabrasCompletas = True Then
                    While True
                        If int_indice1 + i_TamanioSubCadena < sTexto.Length Then
                            If sTexto.Substring(int_indice1 + i_TamanioSubCadena, 1) = " " Then
                                Exit While
                            Else
                                i_TamanioSubCadena = i_TamanioSubCadena - 1
                            End If
                        Else
                            Exit While
                        End If
                    End While
                End If
                int_indice2 = int_indice2 + 1
                int_indice1 = int_indice1 + i_TamanioSubCadena
                If int_indice1 >= sTexto.Length Then
                    ' The final increment counted the last chunk, and removing it turns the count
                    ' into the highest array index.
                    int_indice2 = int_indice2 - 1
                    Exit While
                End If
            End While

        End If
        Return int_indice2
    End Function

    ''' <summary>
    ''' Returns "1|count|positions" with 0-based positions separated by ", ", or "0|0|" when nothing
    ''' matches. Matching is case-insensitive unless bMayMin is True. In whole-word mode, only a
    ''' space or the edge of the text counts as a boundary. For example, "el gato y el perro", "el",
    ''' True, False gives "1|2|0, 10".
    ''' </summary>
    Public Function BuscarSubCadena(ByVal sCadenaCompleta As String, ByVal sSubCadena As String, ByVal bCompleta As Boolean, ByVal bMayMin As Boolean) As String
        Dim str_Respuesta As String = "", i_TotalEncontrados As Integer = 0, str_IndicesEncontrados As String = ""
        Dim int_Indice As Integer = 0
        Dim bSubCadenaEncontrada As Boolean = False
        Dim int_indice_Desde As Integer = 0

        If bMayMin = False Then
            sCadenaCompleta = sCadenaCompleta.ToUpper
            sSubCadena = sSubCadena.ToUpper
        End If
        While True
            int_Indice = sCadenaCompleta.IndexOf(sSubCadena, int_indice_Desde)
            If int_Indice < 0 Then Exit While
            bSubCadenaEncontrada = True
            If bCompleta = True Then
                If int_Indice > 0 Then
                    If sCadenaCompleta.Substring(int_Indice - 1, 1) <> " " Then bSubCadenaEncontrada = False
                End If
                If bSubCadenaEncontrada = True Then
                    If int_Indice + sSubCadena.Length < sCadenaCompleta.Length Then
                        If sCadenaCompleta.Substring(int_Indice + sSubCadena.Length, 1) <> " " Then bSubCadenaEncontrada = False
                    End If
                End If
            End If
            If bSubCadenaEncontrada = True Then
                i_TotalEncontrados = i_TotalEncontrados + 1
                If str_IndicesEncontrados = "" Then
                    str_IndicesEncontrados = int_Indice.ToString
                Else
                    str_IndicesEncontrados = str_IndicesEncontrados & ", " & int_Indice.ToString
                End If
            End If
            ' The next search starts after the whole match, so occurrences never overlap. For
            ' example, "aa" in "aaaa" is found at 0 and 2 only.
            int_indice_Desde = int_Indice + sSubCadena.Length
        End While
        If i_TotalEncontrados = 0 Then
            str_Respuesta = "0|0|"
        Else
            str_Respuesta = "1|" & i_TotalEncontrados & "|" & str_IndicesEncontrados
        End If
        Return str_Respuesta
    End Function
#End Region
End Class
