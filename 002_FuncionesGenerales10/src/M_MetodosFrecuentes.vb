''' <summary>
''' Frequent helpers, called unqualified: the current time and date as two-digit text, and the
''' current month's name in Spanish.
''' </summary>
Public Module M_MetodosFrecuentes
    ''' <summary>
    ''' Pads a one-digit value with a leading zero, so "2" gives "02".
    ''' </summary>
    Public Function sFormateoXX(ByVal sDato As String) As String
        Return Right("0" & sDato, 2)
    End Function

    Public Function sHora() As String
        Return Now.ToString("HH")
    End Function

    Public Function sMinuto() As String
        Return Now.ToString("mm")
    End Function

    Public Function sSegundo() As String
        Return Now.ToString("ss")
    End Function

    Public Function sMes() As String
        Return Now.ToString("MM")
    End Function

    Public Function sDia() As String
        Return Now.ToString("dd")
    End Function

    Public Function sDesMes() As String
        Return Split("Enero,Febrero,Marzo,Abril,Mayo,Junio,Julio,Agosto,Septiembre,Octubre,Noviembre,Diciembre", ",")(Now.Month - 1)
    End Function
End Module
