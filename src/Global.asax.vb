'**************************************************************************************************
'DESCRIPTION	    :	Application class of the site (Global.asax): gives each new session the
'                       hospital code that the lists are narrowed by
'**************************************************************************************************

Imports System.Configuration

Namespace ASP
    Public Class global_asax
        Inherits System.Web.HttpApplication

        ''' <summary>
        ''' Sets Session("HoCode") from the setting HoCode of Web.config, as the larger program's
        ''' login did
        ''' </summary>
        Protected Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
            Session("HoCode") = ConfigurationManager.AppSettings("HoCode")
        End Sub
    End Class
End Namespace
