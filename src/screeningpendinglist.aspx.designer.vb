Option Strict On
Option Explicit On


Partial Public Class BloodBank_ScreeningPendingList
    Protected WithEvents Head1 As System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents divPatientTitle As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents ScriptManager1 As System.Web.UI.ScriptManager
    Protected WithEvents divLoadMessage As System.Web.UI.UpdateProgress
    Protected WithEvents txtRackName As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents hdnRackName As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents txtBagNo As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtSegmentNo As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtLotNo As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtBloodGroup As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents hdnBloodGroup As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents txtSearchComponent As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents hdnComponent As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents txtSearchloodVolume As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents btnSearchClear As System.Web.UI.WebControls.Button
    Protected WithEvents btnSearch As System.Web.UI.WebControls.Button
    Protected WithEvents rptPendingList As System.Web.UI.WebControls.Repeater
    Protected WithEvents divPendingList As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents LBLnodataFound As System.Web.UI.WebControls.Label
    Protected WithEvents tblNoData As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents UPDpanel As System.Web.UI.UpdatePanel
    Protected WithEvents btnCloseImgUpload As System.Web.UI.HtmlControls.HtmlInputSubmit
    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm
End Class
