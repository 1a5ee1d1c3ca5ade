''' <summary>
''' Plays the site's part for a moment: the months list, today's date, a price and a secure
''' parameter string, printed to the console.
''' </summary>
Module Ejemplo
    Sub Main()
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("es-MX")

        Dim ddlMes As New DropDownList
        Call New CargarDDL().LlenarDDL_Mes(ddlMes, 4, True, "--Mes--")
        For Each item As ListItem In ddlMes.Items
            Console.WriteLine(item.Value & " " & item.Text)
        Next

        Dim formato As New Formateo
        Console.WriteLine("Hoy: " & formato.FormatoFecha(Now.ToString("yyyyMMdd"), 3))
        Console.WriteLine("Precio: " & formato.FormatoPrecio("1234.5", True, 2))

        Dim encriptacion As New Encriptacion
        Dim sCadena = encriptacion.Genera_Cadena_Parametros_FormaSegura("id=15&nombre=Ana")
        Console.WriteLine("Cadena segura: " & sCadena)
        Console.WriteLine("Verificada: " & encriptacion.Verifica_Cadena_Parametros_FormaSegura(sCadena))
        Console.WriteLine("nombre: " & encriptacion.Obtener_Informacion_de_Cadena_Parametros(sCadena, "nombre"))
    End Sub
End Module
