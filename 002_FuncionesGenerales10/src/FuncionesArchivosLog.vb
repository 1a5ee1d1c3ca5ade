Imports System.IO
Imports System.Text

''' <summary>
''' Writes text lines into log files. Every public overload ends in f_EnviaDato, which catches all
''' exceptions, so callers get "1" on success or the exception message and never an exception.
''' </summary>
Public Class FuncionesArchivosLog
#Region "Archivos Log"
    ''' <summary>
    ''' Esta función guardar un texto LOG dentro del archivo .TXT, el cual se guarda dentro de la capeta y SudCarpeta C:\LOGS\Proceso\Año\MesActual, estas carpetas se crean automáticamente
    ''' </summary>
    ''' <param name="sTexto">Texto a guardar en el archivo TXT, no se puede dejar en vió</param>
    ''' <param name="sProceso">Nombre del proceso de donde se quiere enviar el error, este será el nombre de la carpeta</param>
    ''' <param name="sNombreArchivo">Este es el nombre que tendrá el archivo de texto</param>
    Public Function EnviaTextoLog(ByVal sTexto As String, _
                                  ByVal sProceso As String, _
                                  ByVal sNombreArchivo As String) As String
        ' This overload never adds the time prefix but always builds the dated folder path under
        ' C:\LOGS.
        Return f_EnviaDato(sTexto, sProceso, sNombreArchivo, False, True)
    End Function
    ''' <summary>
    ''' Esta función guardar un texto LOG dentro del archivo .TXT, el cual se guarda dentro de la capeta y SudCarpeta C:\LOGS\Proceso\Año\MesActual, estas carpetas se crean automáticamente
    ''' </summary>
    ''' <param name="sTexto">Texto a guardar en el archivo TXT, no se puede dejar en vió</param>
    ''' <param name="sProceso">Nombre del proceso de donde se quiere enviar el error, este será el nombre de la carpeta</param>
    ''' <param name="sNombreArchivo">Este es el nombre que tendrá el archivo de texto</param>
    ''' <param name="bMostrarHora">Define si se genera el texto con la hora de la 
    ''' generación del texto. TRUE=Mostrar Hora , FALSE = NO MOSTRAR HORA</param>
    Public Function EnviaTextoLog(ByVal sTexto As String, _
                                  ByVal sProceso As String, _
                                  ByVal sNombreArchivo As String, _
                                  ByVal bMostrarHora As Boolean) As String
        Return f_EnviaDato(sTexto, sProceso, sNombreArchivo, bMostrarHora, True)
    End Function
    ''' <summary>
    ''' Esta función guardar un texto LOG dentro del archivo .TXT, el cual se guarda dentro de la capeta y SudCarpeta C:\LOGS\Proceso\Año\MesActual, estas carpetas se crean automáticamente
    ''' </summary>
    ''' <param name="sTexto">Texto a guardar en el archivo TXT, no se puede dejar en vió</param>
    ''' <param name="sProceso">Nombre del proceso de donde se quiere enviar el error, este será el nombre de la carpeta</param>
    ''' <param name="sNombreArchivo">Este es el nombre que tendrá el archivo de texto</param>
    ''' <param name="bMostrarHora">Define si se genera el texto con la hora de la 
    ''' generación del texto. TRUE=Mostrar Hora , FALSE = NO MOSTRAR HORA</param>
    ''' <param name="ForzarLOG">Define si se genera un SubDirectorio con y un ArchivoTXT con el nombre de sNombreArchivo Concatenado con el dia</param>
    Public Function EnviaTextoLog(ByVal sTexto As String, _
                                  ByVal sProceso As String, _
                                  ByVal sNombreArchivo As String, _
                                  ByVal bMostrarHora As Boolean, _
                                  ByVal ForzarLOG As Boolean) As String
        ' When ForzarLOG is False, sNombreArchivo is used as the full file path as given and no
        ' folders are created, so its folder must already exist.
        Return f_EnviaDato(sTexto, sProceso, sNombreArchivo, bMostrarHora, ForzarLOG)
    End Function
    ''' <summary>
    ''' Esta función guardar un texto LOG dentro del archivo .TXT, el cual se guarda dentro de la capeta y SudCarpeta C:\LOGS\Proceso\Año\MesActual, estas carpetas se crean automáticamente
    ''' </summary>
    ''' <param name="sTexto">Texto a guardar en el archivo TXT, no se puede dejar en vió</param>
    ''' <param name="sProceso">Nombre del proceso de donde se quiere enviar el error, este será el nombre de la carpeta</param>
    ''' <param name="sNombreArchivo">Este es el nombre que tendrá el archivo de texto</param>
    ''' <param name="bMostrarHora">Define si se genera el texto con la hora de la 
    ''' generación del texto. TRUE=Mostrar Hora , FALSE = NO MOSTRAR HORA</param>
    Private Function f_EnviaDato(ByVal sTexto As String, _
                                 ByVal sProceso As String, _
                                 ByVal sNombreArchivo As String, _
                                 ByVal bMostrarHora As Boolean, _
                                 ByVal bForzarLOG As Boolean) As Object
        Dim stream As FileStream
        Dim escritor As StreamWriter
        Dim sHoraAhora As String = ""
        Dim sNombreCompletoArchivo As String
        Try

            If bMostrarHora Then
                ' The prefix is built from sHora, sMinuto and sSegundo joined by colons, followed
                ' by " ==> ".
                sHoraAhora = sHora() & ":" & sMinuto() & ":" & sSegundo() & " ==> "
            End If
            If bForzarLOG Then
                ' Creates any missing folders before the file is opened.
                sNombreCompletoArchivo = CreaNombresArchivos(sProceso, sNombreArchivo)
            Else
                sNombreCompletoArchivo = sNombreArchivo
            End If
            ' FileMode.Append creates the file when it is missing and writes at its end otherwise,
            ' so repeated calls add lines to the same file.
            stream = New FileStream(sNombreCompletoArchivo, FileMode.Append, FileAccess.Write)
            escritor = New StreamWriter(stream, System.Text.Encoding.Default)
            ' Empty text still writes an empty line, and it never gets the time prefix, even when
            ' bMostrarHora is True.
            If sTexto <> "" Then
                If bMostrarHora Then
                    escritor.WriteLine(sHoraAhora & sTexto)
                Else
                    escritor.WriteLine(sTexto)
                End If
            Else
                escritor.WriteLine(sTexto)
            End If
            escritor.Close()
            f_EnviaDato = "1"
        Catch ex As Exception
            ' Any failure comes back as message text in place of "1", so callers must compare the
            ' result with "1". A file left open by the failure is closed.
            f_EnviaDato = ex.Message
            Try : stream.Close() : Catch : End Try
        End Try
    End Function
    ''' <summary>
    ''' Esta función crea la carpeta donde se va a enviar el LOG y el nombre del archivo de texto
    ''' </summary>
    ''' <param name="sProceso">Nombre del proceso de donde se quiere enviar el error, este será el nombre de la carpeta</param>
    ''' <param name="sNombreArchivo">Este es el nombre que tendrá el archivo de texto
    ''' </param>
    ''' <returns>Retorna el nombre final del archivo de texto creado</returns>
    Private Function CreaNombresArchivos(ByVal sProceso As String, ByVal sNombreArchivo As String) As String
        ' Levels are checked and created in order (root, process, year, month) so each parent
        ' exists before its child. Dir returns an empty string when the folder is not found.
        Dim RutaBase As String = "C:\LOGS"
        If Len(Dir(RutaBase, FileAttribute.Directory)) = 0 Then
            MkDir(RutaBase) 'crea ruta programa
        End If
        ' The trailing backslash lets the later parts be appended with no separator of their own.
        RutaBase = "C:\LOGS\"
        Dim RutaBasePrograma As String = sProceso
        If Len(Dir(RutaBase & RutaBasePrograma, FileAttribute.Directory)) = 0 Then
            MkDir(RutaBase & RutaBasePrograma) 'CREA RUTA PROGRAMA/FECHA ACTUAL
        End If
        RutaBasePrograma &= "\" & Date.Now.Year.ToString 'AGREGA LA FECHA QUE ES IMPORTANTE COLOCAR EN EL PROGRAMA
        If Len(Dir(RutaBase & RutaBasePrograma, FileAttribute.Directory)) = 0 Then
            MkDir(RutaBase & RutaBasePrograma) 'crea ruta programa
        End If
        RutaBasePrograma = RutaBasePrograma & "\" & sMes() & "-" & sDesMes()
        If Len(Dir(RutaBase & RutaBasePrograma, FileAttribute.Directory)) = 0 Then
            MkDir(RutaBase & RutaBasePrograma) 'crea ruta programa
        End If
        ' The result has the form
        ' C:\LOGS\<sProceso>\<year>\<sMes>-<sDesMes>\<sNombreArchivo>_<sDia>.txt. Calls with the
        ' same process, name and sDia in the same month folder append to one file.
        CreaNombresArchivos = RutaBase & RutaBasePrograma & "\" & sNombreArchivo & "_" & sDia() & ".txt"
    End Function
#End Region
End Class
