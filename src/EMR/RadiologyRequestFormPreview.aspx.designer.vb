Option Strict On
Option Explicit On


Partial Public Class EMR_RadiologyRequestFormPreview

    '''<summary>
    '''imgPrint control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imgPrint As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''divPtInfo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divPtInfo As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''divAdmitDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divAdmitDate As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''divClinicalIndication control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divClinicalIndication As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''divPateintConcent control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divPateintConcent As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''divExamination control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divExamination As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''DivDoc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DivDoc As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''divHospitalInfo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divHospitalInfo As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''divPrintStat control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divPrintStat As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''previewPage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents previewPage As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''form1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

End Class
