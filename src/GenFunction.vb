'**************************************************************************************************
'DESCRIPTION	    :	General functions of the pages: the error log
'**************************************************************************************************

Imports System.Configuration
Imports System.IO
Imports System.Web

Public Class GenFunction

    ''' <summary>
    ''' Appends one line to the log file named by the setting LogFile of Web.config (relative to
    ''' the application's folder unless absolute)
    ''' </summary>
    ''' <param name="strMessage"></param>
    ''' <param name="ex"></param>
    ''' <param name="strUserName"></param>
    ''' <param name="strPageName"></param>
    ''' <remarks></remarks>
    Public Sub AddToLogFile(ByVal strMessage As String, ByVal ex As Exception, ByVal strUserName As String, ByVal strPageName As String)
        Dim strPath As String = Path.Combine(HttpRuntime.AppDomainAppPath, ConfigurationManager.AppSettings("LogFile"))
        Directory.CreateDirectory(Path.GetDirectoryName(strPath))
        File.AppendAllText(strPath, Join({DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), strMessage,
            Replace(Replace(ex.ToString(), vbCr, ""), vbLf, " "), strUserName, strPageName}, " | ") & vbLf)
    End Sub
End Class
