''' <summary>
''' Spells whole numbers from 0 to 9999 in Spanish words, lower case, for the dates of
''' Formateo.FormatoFecha.
''' </summary>
Public Class FuncionesEspecificas
    ''' <summary>
    ''' Spanish writes 16 to 29 as single words, so every value below 30 is read directly from this
    ''' table.
    ''' </summary>
    Private ReadOnly aUnidades() As String = {"cero", "uno", "dos", "tres", "cuatro", "cinco", "seis", "siete", "ocho", "nueve", _
        "diez", "once", "doce", "trece", "catorce", "quince", "dieciséis", "diecisiete", "dieciocho", "diecinueve", _
        "veinte", "veintiuno", "veintidós", "veintitrés", "veinticuatro", "veinticinco", "veintiséis", "veintisiete", "veintiocho", "veintinueve"}
    ''' <summary>
    ''' Indexed by the tens digit. Slots 0 to 2 stay empty because values below 30 return from
    ''' aUnidades before this table is used.
    ''' </summary>
    Private ReadOnly aDecenas() As String = {"", "", "", "treinta", "cuarenta", "cincuenta", "sesenta", "setenta", "ochenta", "noventa"}
    Private ReadOnly aCentenas() As String = {"", "ciento", "doscientos", "trescientos", "cuatrocientos", "quinientos", "seiscientos", "setecientos", "ochocientos", "novecientos"}

    Public Function ConvierteNumeroASTexto(ByVal lNumero As Long) As String
        Dim sTexto As String = ""
        If lNumero < 30 Then Return aUnidades(lNumero)
        ' Thousands: 1000 is "mil", 2000 "dos mil".
        If lNumero >= 1000 Then
            If lNumero \ 1000 = 1 Then
                sTexto = "mil"
            Else
                sTexto = aUnidades(lNumero \ 1000) & " mil"
            End If
            lNumero = lNumero Mod 1000
            If lNumero = 0 Then Return sTexto
            sTexto &= " "
        End If
        ' Hundreds: exactly 100 is "cien", 101 to 199 "ciento ...".
        If lNumero = 100 Then Return sTexto & "cien"
        ' Exactly 100 has already returned as "cien", so index 1 here always yields "ciento". For
        ' example, 1985 becomes "mil", then "novecientos", and leaves 85 for the tens step.
        If lNumero > 100 Then
            sTexto &= aCentenas(lNumero \ 100)
            lNumero = lNumero Mod 100
            If lNumero = 0 Then Return sTexto
            sTexto &= " "
        End If
        If lNumero < 30 Then Return sTexto & aUnidades(lNumero)
        sTexto &= aDecenas(lNumero \ 10)
        ' Units join with " y ", so 85 gives "ochenta y cinco", and the full 1985 reads "mil
        ' novecientos ochenta y cinco".
        If lNumero Mod 10 <> 0 Then sTexto &= " y " & aUnidades(lNumero Mod 10)
        Return sTexto
    End Function
End Class
