'**************************************************************************************************
'DESCRIPTION	    :	This page contains methods to display the patients availale in the 
'                       Blood Components Screening Rack
'****************************************************************************************************

Imports Cylaza.Sysatro.CAS.Domain
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Web.SessionState
Imports System.Web.HttpContext

Public Partial Class BloodBank_ScreeningPendingList
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
    ''' <summary>
    ''' Shared helper whose AddToLogFile call records exceptions in every handler on this page.
    ''' </summary>
    Dim objGenFun As New GenFunction

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return Me.Context.Profile
        End Get
    End Property

    ''' <summary>
    ''' Property for application instance
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return CType(Context.ApplicationInstance, ASP.global_asax)
        End Get
    End Property

    ''' <summary>
    '''handles on page load event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The list is loaded only on the first request; on postbacks the search and clear handlers
        ' reload it themselves after the filter fields have been read or reset.
        If Page.IsPostBack = False Then
            Try
                InitializeContents()
            Catch ex As Exception
                ' Logs the method name, the exception message and the raw request URL together
                ' with the exception object.
                objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            End Try
        End If
    End Sub
#Region "Scripts"
    ''' <summary>
    '''Subroutine for Registering Javascript
    ''' </summary>
    ''' <param name="Script"></param>
    ''' <param name="addScriptTag"></param>
    ''' <remarks></remarks>
    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If addScriptTag Then
            ' Wraps the script in a jQuery ready handler so that it runs only after the page's
            ' elements exist.
            Script = "$(document).ready(function() {   " & Script & "});"
        End If
        ' The key combines the current time to the second with a value from Rnd, so several blocks
        ' registered in one request get distinct keys and are not dropped as duplicates; the final
        ' True makes ASP.NET add the script tags.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
    End Sub
#End Region

    ''' <summary>
    ''' Initialise the contents
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InitializeContents()
        Try
            Dim objBloodBankBLL As New Cylaza.Sysatro.CAS.Domain.BloodBankBLL
            Dim dtTable As New DataTable
            ' The blood group is checked only when the field holds something other than blank
            ' space.
            If Len(Trim(txtBloodGroup.Value)) > 0 Then
                dtTable = objBloodBankBLL.GetBloodGroups("", "")
                ' The input is trimmed and upper-cased, and each single quote is doubled so it
                ' cannot break the DataTable filter expression; for example " ab " is compared as
                ' 'AB' against BGC_Alias. If nothing matches, a warning is shown and the method
                ' stops before the list is rebound.
                If dtTable.Select("BGC_Alias='" & Replace(UCase(Trim(Me.txtBloodGroup.Value)), "'", "''") & "'").Count <= 0 Then
                    RunScript("ShowError('Warning','Invalid Blood Group');", True)
                    Exit Sub
                End If
            End If
            ' Every filter is trimmed before the call, the rack name is passed both first and
            ' last, and "PR" is a fixed argument; the session's HoCode is passed as well.
            dtTable = objBloodBankBLL.RePendingScreeingBags(Me.txtRackName.Value.Trim(), "PR", "", Trim(Session("HoCode")), Trim(txtBagNo.Value), Trim(txtSegmentNo.Value), Trim(txtLotNo.Value), Trim(txtBloodGroup.Value), Trim(Me.txtSearchComponent.Value), Trim(Me.txtSearchloodVolume.Value), Trim(Me.txtRackName.Value))
            ' The repeater and the label are set on the server, and the two scripts show or hide
            ' the matching client-side blocks so both stay in step.
            If dtTable.Rows.Count > 0 Then
                rptPendingList.DataSource = dtTable
                rptPendingList.DataBind()
                LBLnodataFound.Visible = False
                Me.RunScript("$('#tblNoData').hide();", True)
                Me.RunScript("$('#divPendingList').show();", True)
            Else
                ' Binding Nothing clears any rows the repeater still holds from an earlier search.
                rptPendingList.DataSource = Nothing
                rptPendingList.DataBind()
                LBLnodataFound.Visible = True
                Me.RunScript("$('#tblNoData').show();", True)
                Me.RunScript("$('#divPendingList').hide();", True)
            End If
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            ' Besides logging, the user is shown an error message, because this method catches its
            ' own exceptions rather than passing them to the caller.
            RunScript("ShowError('Error','Pending list could not be loaded');", True)
        End Try
    End Sub

    ''' <summary>
    ''' Search button Click event handler
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Try
            InitializeContents()
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Button clear click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub btnSearchClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearchClear.Click
        Try
            ' Both the hidden fields and the visible inputs are reset before the reload, so the
            ' list comes back with no search filters applied.
            hdnRackName.Value = ""
            txtRackName.Value = ""
            txtBagNo.Value = ""
            txtSegmentNo.Value = ""
            txtLotNo.Value = ""
            hdnBloodGroup.Value = ""
            txtBloodGroup.Value = ""
            hdnComponent.Value = ""
            txtSearchComponent.Value = ""
            txtSearchloodVolume.Value = ""
            InitializeContents()
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
End Class
