Partial Public Class EMR_ApacheIIReportPrint

    '''<summary>
    '''spTitle control.
    '''</summary>
    Protected WithEvents spTitle As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''div_patientInfo control.
    '''</summary>
    Protected WithEvents div_patientInfo As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''IPPatientInfo control.
    '''</summary>
    Protected WithEvents IPPatientInfo As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''divIPPatientInfo control.
    '''</summary>
    Protected WithEvents divIPPatientInfo As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Div_Entry control.
    '''</summary>
    Protected WithEvents Div_Entry As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''PrintAreaDiv control.
    '''</summary>
    Protected WithEvents PrintAreaDiv As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''frmPrintPreview control.
    '''</summary>
    Protected WithEvents frmPrintPreview As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
