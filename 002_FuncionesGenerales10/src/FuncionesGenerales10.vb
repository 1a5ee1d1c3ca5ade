''' <summary>
''' Reversibly encodes text as digit or character strings and builds passwords and protected
''' parameter strings from that encoding. Encripta_Medio turns each character into a three-digit
''' code, adds a running digit-sum key to each block from the right, and appends a random key;
''' DesEncripta undoes this block by block with the same digit sums. F_GenerarContrasena encodes a
''' seed, strips symbols, and then overwrites random positions with digits and capitals taken from a
''' shared cryptographic generator. Genera_Cadena_Parametros_FormaSegura prefixes the numeric
''' ciphertext with three digit-sum checksums, which Verifica_Cadena_Parametros_FormaSegura and
''' Obtener_Informacion_de_Cadena_Parametros check before they decode it and read a field.
''' EncriptacionURLWEB repeats the same block scheme, always produces characters, and swaps a set of
''' characters for S..S tokens.
''' </summary>
Public Class Encriptacion


    ''' <summary>
    ''' Formatting helper that only F_GenerarContrasena uses, to pass the encoded seed through
    ''' EliminaSimbolosSQL.
    ''' </summary>
    Public pb_FGFormateo As New Formateo
    ''' <summary>
    ''' Shared, so every instance draws from one generator that is created once for the type.
    ''' </summary>
    Private Shared ReadOnly oGenerador As New System.Security.Cryptography.RNGCryptoServiceProvider

    ''' <summary>
    ''' Shifts each character code by 4, down when int_Accion is 1 and up for any other value, so
    ''' each action reverses the other; for example "E" (69) with action 1 gives "A" (65), and "A"
    ''' with action 2 gives "E" again.
    ''' </summary>
    Public Function Encripta_Basico(ByVal txt_Informacion As String, ByVal int_Accion As Integer) As String
        Dim i As Integer
        Dim txt_valor As String
        Try
            txt_valor = ""
            For i = 1 To Len(txt_Informacion)
                If int_Accion = 1 Then
                    ' A character with a code below 4 has no shifted code here, so Chr raises and
                    ' the Catch passes the error on.
                    txt_valor = txt_valor & Chr(Asc(Mid(txt_Informacion, i, 1)) - 4)
                Else
                    txt_valor = txt_valor & Chr(Asc(Mid(txt_Informacion, i, 1)) + 4)
                End If
            Next
            Return txt_valor
        Catch ex As Exception
            ' A character that has no shifted code reaches the caller as the exception.
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Action 1 encodes and any other action decodes; ResultadoNumerico must match on both sides,
    ''' because it decides whether the ciphertext stays as digits or is folded back into characters.
    ''' </summary>
    Public Function Encripta_Medio(ByVal txt_Informacion As String, ByVal int_Accion As Integer, ByVal ResultadoNumerico As Boolean) As String
        Dim NumerAleatorio As Integer

        If Len(txt_Informacion) = 0 Then Return ""

        If int_Accion = 1 Then  'Encriptar
            ' Int((99 * Rnd()) + 1) is 1 to 99, so the key is 101 to 199 and always takes exactly
            ' three digits, which DesEncripta relies on when it reads the last three.
            NumerAleatorio = NumeroAleatorio()
            Return Encripta(ArmaCadenaParaEncriptado(txt_Informacion), NumerAleatorio, ResultadoNumerico)
        End If
        ' Decoding runs in the reverse order: first the block arithmetic is undone, then each
        ' three-digit group is turned back into a character.
        Return ArmaCadenaParaDesEncriptado(DesEncripta(txt_Informacion, ResultadoNumerico))

    End Function


    ''' <summary>
    ''' Each character becomes its Asc code padded to three digits, so "Ab" becomes "065098";
    ''' Encripta and DesEncripta rely on the result being a multiple of three long.
    ''' </summary>
    Private Function ArmaCadenaParaEncriptado(ByVal txt_Información As String) As String
        Dim txt_Valor As String
        Dim i As Integer
        txt_Valor = ""
        For i = 1 To Len(txt_Información)
            txt_Valor = txt_Valor & Format(Asc(Mid(txt_Información, i, 1)), "000")
        Next

        Return txt_Valor
    End Function

    Private Function ArmaCadenaParaDesEncriptado(ByVal txt_Información As String) As String
        Dim i As Integer
        Dim txt_Envio As String
        txt_Envio = ""

        For i = 1 To Len(txt_Información)
            ' The i = i + 2 below, together with the For step, advances three positions per pass,
            ' so "065098" becomes Chr(65) & Chr(98) = "Ab".
            txt_Envio = txt_Envio & Chr(Val(Mid(txt_Información, i, 3)))
            i = i + 2
        Next
        Return txt_Envio
    End Function

    ''' <summary>
    ''' Randomize reseeds from the system timer on every call before Rnd draws the value.
    ''' </summary>
    Private Function NumeroAleatorio() As Long
        Randomize()
        Return Int((99 * Rnd()) + 1) + 100
    End Function

    ''' <summary>
    ''' Walks from the last character leftward over every second position and reduces each digit
    ''' with ExtraeDigito, which leaves a single digit as it is; a non-digit gives 0 through Val.
    ''' For example, "12345" reads positions 5, 3 and 1 and returns "135".
    ''' </summary>
    Public Function ExtraeValoresSerie(ByVal NumeroSerie As String) As String
        Dim iFor As Integer
        Dim Cadena As String
        Dim lValorDigito As Long

        Cadena = ""
        For iFor = Len(NumeroSerie) To 1 Step -2
            lValorDigito = ExtraeDigito(Val(Mid(NumeroSerie, iFor, 1)))
            Cadena = Trim(Str(lValorDigito)) & Cadena
        Next
        Return Cadena
    End Function

    ''' <summary>
    ''' Works over three-digit blocks from the right. The first block gets the digit sum of the key
    ''' added, and each later block gets the digit sum of the total just written. Trace for "A" with
    ''' key 123: "065" + 6 = 71 gives "071"; the key is then appended as "071123". Format "00" is
    ''' only a minimum width, so the three-digit key keeps all three digits.
    ''' </summary>
    Private Function Encripta(ByVal Información As String, ByVal Aleatorio As Long, ByVal ResultadoNumerico As Boolean) As String
        Dim iAdicion, iFor As Integer
        Dim lTotal, lAcumuladoAux As Long

        '*Convertir el valor de "Aleatorio" en un dígito,                        *
        '*el cual servirá para encriptar el primero bloque de datos a encriptar *
        iAdicion = ExtraeDigito(Aleatorio)
        '*Este valor de adición será guardado para poder usarlo en encriptaciones*
        '*futuras                                                               *
        lAcumuladoAux = iAdicion
        Encripta = ""
        ' The input comes from ArmaCadenaParaEncriptado, so its length is a multiple of three and
        ' iFor - 2 never drops below 1.
        For iFor = Len(Información) To 1 Step -3
            '*Obtener la suma de los dígitos que estan señalando *
            lTotal = Val(Mid(Información, iFor - 2, 3)) + lAcumuladoAux
            Encripta = Format(lTotal, "000") & Encripta
            ' The next block's addend comes from the encrypted total, not from the plain block,
            ' and this is why DesEncripta can rebuild it from the ciphertext alone.
            lAcumuladoAux = ExtraeDigito(lTotal)
        Next

        '*Se agrega al final el valor aleatorio usado para el primer bloque *
        '*de datos antes de ser encriptado                              *
        '*para futuras encriptaciones                                   *
        Encripta = Encripta & Format(Aleatorio, "00")
        ' In character mode, each three-digit group, including the key, becomes one character;
        ' "071123" becomes "G{".
        If ResultadoNumerico = False Then
            Encripta = ArmaCadenaParaDesEncriptado(Encripta)
        End If
    End Function

    ''' <summary>
    ''' Undoes Encripta. The last three digits are the key, and each earlier block has the running
    ''' digit subtracted. The next digit is taken from the encrypted block itself, so "071123" gives
    ''' 71 - 6 = 65, which is "065". A length that is not a multiple of three returns the marker
    ''' "123".
    ''' </summary>
    Private Function DesEncripta(ByVal Informacion As String, ByVal ResultadoNumerico As Boolean) As String
        Dim iAdicion As Long
        Dim Cadena2 As String
        Dim Lugar As Integer
        Dim lAcumuladoAux, lAcumulado As Long

        '*Obtener los últimos tres dígitos de la cadena a encriptar, *
        '*los cuales es el valor agregado al ejecutar Encripta()   *
        '*y se convierte en dígito para encriptar la primer sub-cadena*

        If Len(Informacion) < 1 Then Return "123"

        ' Character ciphertext is expanded back to its three-digit codes, which is the exact
        ' reverse of the fold done at the end of Encripta.
        If ResultadoNumerico = False Then
            Informacion = ArmaCadenaParaEncriptado(Informacion)
        End If

        Lugar = Len(Informacion)

        ' Key example: 123 reduces through ExtraeDigito to 6, the same addend that Encripta used
        ' on the first block.
        iAdicion = Val(Mid(Informacion, Lugar - 2, 3))


        '*No hay byte anterior por ser el primero por tanto byte anterior *
        '*se iguala a iAdicion *
        lAcumuladoAux = ExtraeDigito(iAdicion)

        Cadena2 = ""

        '*Desencriptación de grupos de 3 dígitos, ignorando los últimos tres dígitos, *
        '*ya que estos últimos dígitos al momento de encriptar en el proceso    *
        '*Encripta() se agregan, y no fueron considerados para el proceso de        *
        '*encriptación, por lo mismo no deben ser considerados para desencriptar    *
        For Lugar = Len(Informacion) - 3 To 1 Step -3
            ' A block that would start before position 1 means the digits did not come in whole
            ' groups of three, so decoding stops with the marker value.
            If Lugar < 3 Then
                Return "123"
            End If
            lAcumulado = Val(Mid(Informacion, Lugar - 2, 3)) - lAcumuladoAux
            Cadena2 = Format(lAcumulado, "000") & Cadena2
            ' This is the same value that Encripta passed to ExtraeDigito after writing this
            ' block, so both sides stay in step.
            lAcumuladoAux = ExtraeDigito(Val(Mid(Informacion, Lugar - 2, 3)))
        Next

        Return Cadena2

    End Function

    ''' <summary>
    ''' Sums the decimal digits again and again until one digit remains: 987 gives 24, and 24 gives
    ''' 6; 0 gives 0. Val ignores a minus sign, so a negative amount reduces by its digits alone.
    ''' </summary>
    Private Function ExtraeDigito(ByVal Cantidad As Long) As Integer
        Dim sTextoCantidad As String
        Dim iFor As Integer
        Dim lValor As Long

        '*Convertir Cantidad en Texto *
        sTextoCantidad = Trim(Str(Cantidad))

        Do
            '*Recorrer los dígitos del 1 al número de caracteres *
            iFor = 1
            lValor = 0
            Do While iFor <= Len(sTextoCantidad)
                lValor = lValor + Val(Mid(sTextoCantidad, iFor, 1))
                iFor = iFor + 1
            Loop
            '*Obtener el valor Sumatoria de dígitos *
            sTextoCantidad = Trim(Str(lValor))
            If Len(sTextoCantidad) = 1 Then
                ExtraeDigito = CInt(lValor)
                Exit Function
            End If
        Loop
    End Function

    ''' <summary>
    ''' Returns "" for an empty seed. Any exception, for example one from a negative size, comes
    ''' back as the exception message instead of a password, so callers cannot tell the two apart by
    ''' type.
    ''' </summary>
    Public Function F_GenerarContrasena(ByVal sInformacion_Base As String, ByVal iTamanioContrasenia As Integer, ByVal bPermitirMayusMinus As Boolean) As String

        Dim sContrasena, sCadena, sBase_Contrasena, sParteA, sParteB As String
        Dim iContador, iNumeroDígitos, iPosiciónCorte, iCantidadLetras As Integer
        Dim sDigito As Integer
        Try

            If Not sInformacion_Base.Length = 0 Then

                ' Character-mode encoding of the seed gives a different base on each call because
                ' of the random key.
                sBase_Contrasena = Encripta_Medio(sInformacion_Base, 1, False)

                sBase_Contrasena = pb_FGFormateo.EliminaSimbolosSQL(sBase_Contrasena, False)

                sBase_Contrasena = sBase_Contrasena.Replace(".", "").Replace(",", "").Replace(";", "").Replace("+", "").Replace("-", "").Replace("/", "")
                sBase_Contrasena = sBase_Contrasena.Replace("{", "").Replace("}", "").Replace("[", "").Replace("]", "").Replace("*", "").Replace("=", "")
                sBase_Contrasena = sBase_Contrasena.Replace("|", "").Replace("~", "")
                sBase_Contrasena = sBase_Contrasena.Replace("Ä", "").Replace("Ë", "").Replace("Ï", "").Replace("Ö", "").Replace("Ü", "")
                sBase_Contrasena = sBase_Contrasena.Replace("Á", "").Replace("É", "").Replace("Í", "").Replace("Ó", "").Replace("Ú", "")
                sBase_Contrasena = sBase_Contrasena.Replace("À", "").Replace("È", "").Replace("Ì", "").Replace("Ò", "").Replace("Ù", "")

                ' Gives 1 to 5 but always less than the base length; a base of length 1 or 0 gives
                ' 0, and the digit loop is then skipped.
                iNumeroDígitos = F_ObtieneValorAleatorio(sBase_Contrasena.Length, 5)

                For iContador = 1 To iNumeroDígitos

                    sDigito = F_ObtieneValorAleatorio(99, 9)

                    ' A position from 1 to 8 inside the base. The two substrings drop the
                    ' character at that 1-based position and put a single digit in its place, so
                    ' the length does not change: "ABCDE", position 3 and digit 7 give "AB7DE".
                    iPosiciónCorte = F_ObtieneValorAleatorio(sBase_Contrasena.Length, 9)

                    sParteA = sBase_Contrasena.Substring(0, iPosiciónCorte - 1)
                    sParteB = sBase_Contrasena.Substring(iPosiciónCorte, sBase_Contrasena.Length - iPosiciónCorte)

                    sBase_Contrasena = sParteA & sDigito.ToString & sParteB

                Next

                If bPermitirMayusMinus = True Then

                    ' The same replace-in-place scheme as the digits, but here the chosen
                    ' character is uppercased; the position is at most 3 and always below the
                    ' length.
                    iCantidadLetras = F_ObtieneValorAleatorio(sBase_Contrasena.Length, 3)

                    For iContador = 1 To iCantidadLetras

                        iPosiciónCorte = F_ObtieneValorAleatorio(sBase_Contrasena.Length, 4)

                        sParteA = sBase_Contrasena.Substring(0, iPosiciónCorte - 1)
                        sCadena = sBase_Contrasena.Substring(iPosiciónCorte - 1, 1)
                        sParteB = sBase_Contrasena.Substring(iPosiciónCorte, sBase_Contrasena.Length - iPosiciónCorte)

                        sBase_Contrasena = sParteA & sCadena.ToUpper & sParteB

                    Next

                End If

                ' Substring starts at index 1, so the first character is skipped. The base is at
                ' least one longer than the size here, so exactly iTamanioContrasenia characters
                ' remain.
                If sBase_Contrasena.Length > iTamanioContrasenia Then

                    If Not bPermitirMayusMinus Then
                        sContrasena = sBase_Contrasena.Substring(1, iTamanioContrasenia).ToUpper
                    Else
                        sContrasena = sBase_Contrasena.Substring(1, iTamanioContrasenia)
                    End If

                Else

                    If Not bPermitirMayusMinus Then
                        sContrasena = sBase_Contrasena.ToUpper
                    Else
                        sContrasena = sBase_Contrasena
                    End If


                End If

                ' Whatever is not an ASCII letter or digit, such as an accented letter left by the
                ' encoding, becomes "T", so the result keeps its length.
                sContrasena = F_ValidarContraseña(sContrasena)

                Return sContrasena

            Else

                Return ""

            End If


        Catch ex As Exception
            ' Exception messages are returned as ordinary strings.
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Draws four bytes, reads them as an unsigned integer and maps it to 1..iValorFijo, repeating
    ''' until the value is below iNumeroMaximoPermitido. For example, a maximum of 4 with a fixed
    ''' value of 9 keeps drawing until it gets 1, 2 or 3. iValorFijo must not be 0, because Mod
    ''' would raise.
    ''' </summary>
    Private Function F_ObtieneValorAleatorio(ByVal iNumeroMaximoPermitido As Integer, ByVal iValorFijo As Integer) As Integer

        Dim iNumeroAleatorio As Integer

        Dim aBytes(3) As Byte

        Do While True
            ' A value from 1 to iValorFijo, drawn by the cryptographic generator.
            oGenerador.GetBytes(aBytes)
            iNumeroAleatorio = (BitConverter.ToUInt32(aBytes, 0) Mod iValorFijo) + 1
            ' For a maximum of 2 or more this always ends eventually, because 1 is always a
            ' possible draw.
            If iNumeroAleatorio < iNumeroMaximoPermitido Then Exit Do
            ' No value below a maximum of 1 or less exists, so 0 comes back.
            If iNumeroMaximoPermitido <= 1 Then Return 0
        Loop

        Return iNumeroAleatorio

    End Function

    ''' <summary>
    ''' Builds the result character by character; only the characters that CaracterValido accepts
    ''' are kept unchanged.
    ''' </summary>
    Private Function F_ValidarContraseña(ByVal pCadena As String) As String

        Dim sResultado As String = ""
        Dim sCaracter As String
        Dim iContador As Integer

        For iContador = 0 To pCadena.Length - 1
            sCaracter = pCadena.Substring(iContador, 1)
            If Me.CaracterValido(sCaracter) Then
                sResultado &= sCaracter
            Else
                sResultado &= "T"
            End If
        Next

        Return sResultado

    End Function

    ''' <summary>
    ''' The string passed from F_ValidarContraseña is converted to its first character; only the
    ''' ASCII code ranges of digits and unaccented letters pass.
    ''' </summary>
    Private Function CaracterValido(ByVal pChar As Char) As Boolean

        Select Case Asc(pChar)
            Case 48 To 57 '0-9
                Return True
            Case 65 To 90 'A-Z
                Return True
            Case 97 To 122 'a-z
                Return True
        End Select
        Return False

    End Function

#Region " Protegiendo Llamadas a Pagina Principal "

    ''' <summary>
    ''' Output layout is a 24-character checksum header (total, even and odd digit sums, eight
    ''' characters each) followed by the numeric ciphertext. Verifica_Cadena_Parametros_FormaSegura
    ''' reads it back in that exact order.
    ''' </summary>
    Public Function Genera_Cadena_Parametros_FormaSegura(ByVal strCadenaParametros As String) As String

        Dim objEncriptacion As New Encriptacion
        Dim strCadenaEncriptada As String
        Dim strCadenaTexto As String
        Dim ArrayCadena(3) As String
        Dim strCadenaTextoEncriptado As String

        strCadenaEncriptada = ""

        Try
            ' Fixed markers wrap the parameters so that decoding can confirm the text at both
            ' ends; numeric mode keeps the whole output to digits.
            strCadenaEncriptada = objEncriptacion.Encripta_Medio("EVTATO" & strCadenaParametros & "2014", 1, True)

            strCadenaTextoEncriptado = ContarCadena(strCadenaEncriptada)

            ArrayCadena = strCadenaTextoEncriptado.Split("|")

            strCadenaTexto = ArrayCadena(0) & ArrayCadena(1) & ArrayCadena(2) & strCadenaEncriptada

            Return strCadenaTexto

        Catch ex As Exception
            ' If the checksum step fails, the bare ciphertext is returned, or "" if encoding
            ' itself failed.
            Return strCadenaEncriptada
        End Try

    End Function

    ''' <summary>
    ''' Adds every digit of the ciphertext and also splits the sum into even and odd digits. For
    ''' "071123" the total is 14, the even digits give 0+2 = 2 and the odd ones give 7+1+1+3 = 12.
    ''' </summary>
    Private Function ContarCadena(ByVal strCadena As String) As String

        Dim objFormateo As New Formateo
        Dim iPosicion As Integer
        Dim dblSumaTotal, dblSumaImpares, dblTotalPares As Double

        iPosicion = 0
        dblSumaTotal = 0
        dblTotalPares = 0
        dblSumaImpares = 0

        Do While iPosicion <= strCadena.Length - 1

            dblSumaTotal = dblSumaTotal + Val(strCadena.Substring(iPosicion, 1))

            If (Val(strCadena.Substring(iPosicion, 1)) Mod 2) = 0 Then
                dblTotalPares = dblTotalPares + Val(strCadena.Substring(iPosicion, 1))
            Else
                dblSumaImpares = dblSumaImpares + Val(strCadena.Substring(iPosicion, 1))
            End If

            iPosicion = iPosicion + 1

        Loop

        ' Each sum is passed through Rellena_Cadena with a width of 8 and "0" and joined with "|";
        ' the reader expects three eight-character fields.
        Return objFormateo.Rellena_Cadena(dblSumaTotal.ToString.Replace(".", ""), 8, False, "0") & "|" & objFormateo.Rellena_Cadena(dblTotalPares.ToString.Replace(".", ""), 8, False, "0") & "|" & objFormateo.Rellena_Cadena(dblSumaImpares.ToString.Replace(".", ""), 8, False, "0")

    End Function

    ''' <summary>
    ''' Returns "1|parameters" only when all three checksums match and the decoded text has both
    ''' markers; any other case, including an input too short for the Substring calls, returns
    ''' "0|Cadena Invalida".
    ''' </summary>
    Public Function Verifica_Cadena_Parametros_FormaSegura(ByVal strCadenaEncriptada As String) As String

        Dim objEncriptacion As New Encriptacion
        Dim strCadenaDesEncriptada As String = ""
        Dim strCadenaTexto As String
        Dim strCadenaValidacionEncrip As String = ""
        Dim strPares, strImpares As String
        Dim strSumaTotal, strSumaPares, strSumaImpares As String
        Dim ArrayCadena(3) As String

        Dim Resultado As String

        Try

            ' The three header fields are peeled off in the order Genera wrote them: total first,
            ' then even, then odd.
            strCadenaValidacionEncrip = strCadenaEncriptada.Substring(0, 8)

            strCadenaTexto = strCadenaEncriptada.Substring(8, strCadenaEncriptada.Length - 8)

            strCadenaEncriptada = strCadenaTexto

            strPares = strCadenaEncriptada.Substring(0, 8)

            strCadenaTexto = strCadenaEncriptada.Substring(8, strCadenaEncriptada.Length - 8)

            strCadenaEncriptada = strCadenaTexto

            strImpares = strCadenaEncriptada.Substring(0, 8)

            strCadenaTexto = strCadenaEncriptada.Substring(8, strCadenaEncriptada.Length - 8)

            strCadenaEncriptada = strCadenaTexto


            ' The checksums are recomputed from the remaining ciphertext and compared as text, so
            ' the zero padding must match exactly.
            strCadenaTexto = ContarCadena(strCadenaEncriptada)

            ArrayCadena = strCadenaTexto.Split("|")

            strSumaTotal = ArrayCadena(0)
            strSumaPares = ArrayCadena(1)
            strSumaImpares = ArrayCadena(2)

            If strCadenaValidacionEncrip <> strSumaTotal Then
                Resultado = "0|Cadena Invalida"
                Return Resultado
            End If

            If strPares <> strSumaPares Then
                Resultado = "0|Cadena Invalida"
                Return Resultado
            End If

            If strImpares <> strSumaImpares Then
                Resultado = "0|Cadena Invalida"
                Return Resultado
            End If

            ' Decoding in numeric mode must match the encoding side. A bad length yields the
            ' marker "123", which decodes to one character, makes Substring(0, 6) raise, and lands
            ' in the Catch.
            strCadenaDesEncriptada = objEncriptacion.Encripta_Medio(strCadenaEncriptada, 2, True)

            strCadenaTexto = strCadenaDesEncriptada.Substring(0, 6)

            ' The six-character prefix added by Genera_Cadena_Parametros_FormaSegura must come
            ' first.
            If strCadenaTexto = "EVTATO" Then

                strCadenaTexto = strCadenaDesEncriptada.Substring(6, strCadenaDesEncriptada.Length - 6)

                strCadenaDesEncriptada = strCadenaTexto

                strCadenaTexto = strCadenaDesEncriptada.Substring(strCadenaDesEncriptada.Length - 4, 4)

                ' The four-character suffix must end the text; only what lies between the two
                ' markers is returned.
                If strCadenaTexto = "2014" Then

                    strCadenaTexto = strCadenaDesEncriptada.Substring(0, strCadenaDesEncriptada.Length - 4)
                    Resultado = "1|" & strCadenaTexto

                    Return Resultado

                Else

                    Resultado = "0|Cadena Invalida"
                    Return Resultado

                End If

            Else

                Resultado = "0|Cadena Invalida"
                Return Resultado

            End If


        Catch ex As Exception

            ' Every exception reports the same invalid-string result.
            Resultado = "0|Cadena Invalida"
            Return Resultado

        End Try

    End Function

    ''' <summary>
    ''' Expects the decoded parameters in "name=value&amp;name=value" form and returns "1|value",
    ''' "0|Campo No Existe" or the verification error; an exception returns its message.
    ''' </summary>
    Public Function Obtener_Informacion_de_Cadena_Parametros(ByVal strCadenaEncriptada As String, ByVal strCampo As String) As String

        Dim iPosI, iPosF As Integer
        Dim strCadenaValida, strCadenaParametro As String
        Dim ArrayCadena(3) As String

        Try

            strCadenaValida = Verifica_Cadena_Parametros_FormaSegura(strCadenaEncriptada)

            ' Only the text up to the first "|" after the status flag is searched, so a "|" inside
            ' the parameters cuts them off there.
            ArrayCadena = strCadenaValida.Split("|")

            If ArrayCadena(0) = "0" Then
                strCadenaValida = "0|" & ArrayCadena(1)
                Return strCadenaValida
            End If

            strCadenaParametro = ArrayCadena(1)

            ' The first match may be the tail of a longer name, which the loop below rejects.
            iPosI = strCadenaParametro.IndexOf(strCampo & "=", 0)


            If iPosI < 0 Then
                strCadenaValida = "0|Campo No Existe"
                Return strCadenaValida
            End If

            ' A match is accepted only at the start of the string or directly after "&". Searching
            ' for "id" in "cid=9&id=5" rejects index 1 and accepts index 6.
            Do While True
                If iPosI > 0 Then
                    If strCadenaParametro.Substring(iPosI - 1, 1) <> "&" Then
                        ' The search resumes past the rejected match; if none is found, iPosI
                        ' becomes -1 and the loop ends.
                        iPosI = strCadenaParametro.IndexOf(strCampo & "=", iPosI + (strCampo.Length) + 1)
                    Else
                        Exit Do
                    End If
                Else
                    Exit Do
                End If
            Loop

            If iPosI > -1 Then

                ' Skips the field name and "=" so that the value starts here; in the example that
                ' is index 9.
                iPosI = iPosI + (strCampo.Length) + 1

                ' The value runs to the next "&" or to the end, so the example returns "1|5".
                iPosF = strCadenaParametro.IndexOf("&", iPosI)

                If iPosF > 0 Then
                    strCadenaValida = "1|" & strCadenaParametro.Substring(iPosI, iPosF - iPosI)
                Else
                    strCadenaValida = "1|" & strCadenaParametro.Substring(iPosI, strCadenaParametro.Length - iPosI)
                End If

            Else
                strCadenaValida = "0|Campo No Existe"
            End If

            Return strCadenaValida


        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

#End Region

End Class
''' <summary>
''' The same block scheme as Encriptacion, except that it always outputs characters, appends the key
''' with Format "000", and replaces eight characters with S10S..S17S tokens in both directions.
''' </summary>
Public Class EncriptacionURLWEB

    ''' <summary>
    ''' Returns "" for an empty input; action 1 encodes and any other value decodes.
    ''' </summary>
    Public Function EncriptarURL(ByVal txt_Informacion As String, ByVal int_Accion As Integer) As String
        Dim NumerAleatorio As Integer

        If txt_Informacion.Length = 0 Then Return ""

        If int_Accion = 1 Then  'Encriptar
            NumerAleatorio = NumeroAleatorio()
            Return Encripta(ArmaCadenaParaEncriptado(txt_Informacion), NumerAleatorio)
        End If
        Return ArmaCadenaParaDesEncriptado(DesEncripta(txt_Informacion))

    End Function

    Private Function ArmaCadenaParaEncriptado(ByVal txt_Informacion As String) As String
        Dim txt_Valor As String
        Dim i As Integer
        txt_Valor = ""
        For i = 1 To Len(txt_Informacion)
            txt_Valor = txt_Valor & Format(Asc(Mid(txt_Informacion, i, 1)), "000")
        Next

        Return txt_Valor
    End Function
    Private Function ArmaCadenaParaDesEncriptado(ByVal txt_Informacion As String) As String
        Dim i As Integer
        Dim txt_Envio As String
        txt_Envio = ""

        For i = 1 To Len(txt_Informacion)
            txt_Envio = txt_Envio & Chr(Val(Mid(txt_Informacion, i, 3)))
            i = i + 2
        Next
        Return txt_Envio
    End Function

    Private Function NumeroAleatorio() As Long
        Randomize()
        Return Int((99 * Rnd()) + 1) + 100
    End Function

    Private Function ExtraeValoresSerie(ByVal NumeroSerie As String) As String
        Dim iFor As Integer
        Dim Cadena As String
        Dim lValorDigito As Long

        Cadena = ""
        For iFor = Len(NumeroSerie) To 1 Step -2
            lValorDigito = ExtraeDigito(Val(Mid(NumeroSerie, iFor, 1)))
            Cadena = Trim(Str(lValorDigito)) & Cadena
        Next
        Return Cadena
    End Function

    ''' <summary>
    ''' Uses the same block arithmetic as Encriptacion.Encripta; the trace given there applies
    ''' unchanged until the character fold.
    ''' </summary>
    Private Function Encripta(ByVal Información As String, ByVal Aleatorio As Long) As String
        Dim iAdicion, iFor As Integer
        Dim lTotal, lAcumuladoAux As Long

        '*Convertir el valor de "Aleatorio" en un dígito,                        *
        '*el cual servirá para encriptar el primero bloque de datos a encriptar *
        iAdicion = ExtraeDigito(Aleatorio)
        '*Este valor de adición será guardado para poder usarlo en encriptaciones*
        '*futuras                                                               *
        lAcumuladoAux = iAdicion
        Encripta = ""
        For iFor = Len(Información) To 1 Step -3
            '*Obtener la suma de los dígitos que estan señalando *
            lTotal = Val(Mid(Información, iFor - 2, 3)) + lAcumuladoAux
            Encripta = Format(lTotal, "000") & Encripta
            lAcumuladoAux = ExtraeDigito(lTotal)
        Next

        '*Se agrega al final el valor aleatorio usado para el primer bloque *
        '*de datos antes de ser encriptado                              *
        '*para futuras encriptaciones                                   *
        Encripta = Encripta & Format(Aleatorio, "000")
        ' The digit string is folded into characters before the tokens are applied, so the
        ' substitutions work on characters.
        Encripta = ArmaCadenaParaDesEncriptado(Encripta)
        ' Each listed character becomes a four-character token; DesEncripta reverses these before
        ' expanding the characters back to codes.
        Encripta = Encripta.Replace("&", "S10S")
        Encripta = Encripta.Replace("#", "S11S")
        Encripta = Encripta.Replace("<", "S12S")
        Encripta = Encripta.Replace(">", "S13S")
        Encripta = Encripta.Replace("/", "S14S")
        Encripta = Encripta.Replace("+", "S15S")
        Encripta = Encripta.Replace("%", "S16S")
        Encripta = Encripta.Replace("""", "S17S")

    End Function

    ''' <summary>
    ''' Decoding restores the tokens, expands each character into its three-digit code, and then
    ''' runs the same block arithmetic as Encriptacion.DesEncripta, with "123" as the bad-length
    ''' marker.
    ''' </summary>
    Private Function DesEncripta(ByVal Informacion As String) As String
        Dim iAdicion As Long
        Dim Cadena2 As String
        Dim Lugar As Integer
        Dim lAcumuladoAux, lAcumulado As Long

        '*Obtener los últimos tres dígitos de la cadena a encriptar, *
        '*los cuales es el valor agregado al ejecutar Encripta()   *
        '*y se convierte en dígito para encriptar la primer sub-cadena*

        If Len(Informacion) < 1 Then Return "123"

        ' Tokens must be turned back into characters before ArmaCadenaParaEncriptado, or the token
        ' letters would be encoded as data.
        Informacion = Informacion.Replace("S10S", "&")
        Informacion = Informacion.Replace("S11S", "#")
        Informacion = Informacion.Replace("S12S", "<")
        Informacion = Informacion.Replace("S13S", ">")
        Informacion = Informacion.Replace("S14S", "/")
        Informacion = Informacion.Replace("S15S", "+")
        Informacion = Informacion.Replace("S16S", "%")
        Informacion = Informacion.Replace("S17S", """")
        ' From here the characters are digit codes again, so the last three digits are the key.
        Informacion = ArmaCadenaParaEncriptado(Informacion)

        Lugar = Len(Informacion)

        iAdicion = Val(Mid(Informacion, Lugar - 2, 3))

        '*No hay byte anterior por ser el primero por tanto byte anterior *
        '*se iguala a iAdicion *
        lAcumuladoAux = ExtraeDigito(iAdicion)

        Cadena2 = ""

        '*Desencriptación de grupos de 3 dígitos, ignorando los últimos tres dígitos, *
        '*ya que estos últimos dígitos al momento de encriptar en el proceso    *
        '*Encripta() se agregan, y no fueron considerados para el proceso de        *
        '*encriptación, por lo mismo no deben ser considerados para desencriptar    *
        For Lugar = Len(Informacion) - 3 To 1 Step -3
            ' A length that is not a multiple of three ends decoding with the marker value.
            If Lugar < 3 Then
                Return "123"
            End If
            lAcumulado = Val(Mid(Informacion, Lugar - 2, 3)) - lAcumuladoAux
            Cadena2 = Format(lAcumulado, "000") & Cadena2
            lAcumuladoAux = ExtraeDigito(Val(Mid(Informacion, Lugar - 2, 3)))
        Next

        Return Cadena2

    End Function

    ''' <summary>
    ''' Repeated digit sum down to one digit, the same as in Encriptacion: 987 gives 24, and 24
    ''' gives 6.
    ''' </summary>
    Private Function ExtraeDigito(ByVal Cantidad As Long) As Integer
        Dim sTextoCantidad As String
        Dim iFor As Integer
        Dim lValor As Long

        '*Convertir Cantidad en Texto *
        sTextoCantidad = Trim(Str(Cantidad))

        Do
            '*Recorrer los dígitos del 1 al número de caracteres *
            iFor = 1
            lValor = 0
            Do While iFor <= Len(sTextoCantidad)
                lValor = lValor + Val(Mid(sTextoCantidad, iFor, 1))
                iFor = iFor + 1
            Loop
            '*Obtener el valor Sumatoria de dígitos *
            sTextoCantidad = Trim(Str(lValor))
            If Len(sTextoCantidad) = 1 Then
                ExtraeDigito = CInt(lValor)
                Exit Function
            End If
        Loop
    End Function

#Region "No Utilizado"

    ''' <summary>
    ''' Reads the line that follows the "[ENCRIPTAR]" header in a fixed file.
    ''' </summary>
    Private Function VerificarKey() As String
        Return ExtraerInformacionConfigINI("C:\Inetpub\wwwroot\Encriptar.ini", "[ENCRIPTAR]")
    End Function

    ''' <summary>
    ''' Returns the line after the first line equal to Parametro, a not-found message when the file
    ''' is missing, and "" when no line matches; when the header is the last line, ReadLine gives
    ''' Nothing and that is returned.
    ''' </summary>
    Private Function ExtraerInformacionConfigINI(ByVal PathFile As String, ByVal Parametro As String) As String
        Dim leerArchivo As System.IO.StreamReader
        Dim lineaArchivo As String

        If Not System.IO.File.Exists(PathFile) Then
            Return "Archivo Llave No Encontrado"
        End If

        leerArchivo = New IO.StreamReader(PathFile)

        lineaArchivo = leerArchivo.ReadLine

        Do Until lineaArchivo Is Nothing

            ' The line is compared whole and case-sensitively, so surrounding spaces prevent a
            ' match.
            If lineaArchivo = Parametro Then
                lineaArchivo = leerArchivo.ReadLine
                ' The reader is closed here before the early exit, because the close after the
                ' loop is not reached on this path.
                ExtraerInformacionConfigINI = lineaArchivo
                leerArchivo.Close()
                Exit Function
            End If

            lineaArchivo = leerArchivo.ReadLine

        Loop

        leerArchivo.Close()

        Return ""

    End Function

#End Region

End Class
