Partial Public Class PharmacyStore_TheatreNewPatientRegistration

    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager

    Protected WithEvents UpdateProgress1 As Global.System.Web.UI.UpdateProgress

    Protected WithEvents cmbtitle As Global.System.Web.UI.WebControls.DropDownList

    Protected WithEvents txtFirstName As Global.System.Web.UI.HtmlControls.HtmlInputText

    Protected WithEvents cmbGender As Global.System.Web.UI.WebControls.DropDownList

    Protected WithEvents txtDOB As Global.System.Web.UI.HtmlControls.HtmlInputText

    Protected WithEvents txtAgeYears As Global.System.Web.UI.HtmlControls.HtmlInputText

    Protected WithEvents txtAgeMonths As Global.System.Web.UI.HtmlControls.HtmlInputText

    Protected WithEvents txtAgeDays As Global.System.Web.UI.HtmlControls.HtmlInputText

    Protected WithEvents txtAdd1 As Global.System.Web.UI.HtmlControls.HtmlInputText

    Protected WithEvents txtMobile As Global.System.Web.UI.HtmlControls.HtmlInputText

    Protected WithEvents hidPatNo As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    Protected WithEvents RptPatientData As Global.System.Web.UI.WebControls.Repeater

    Protected WithEvents btnRegister As Global.System.Web.UI.HtmlControls.HtmlInputSubmit

    Protected WithEvents btnRegistration As Global.System.Web.UI.HtmlControls.HtmlInputSubmit

    Protected WithEvents btnContinueReg As Global.System.Web.UI.HtmlControls.HtmlInputButton

    Protected WithEvents btnRegClose As Global.System.Web.UI.HtmlControls.HtmlInputSubmit

    Protected WithEvents hidDataSavedFlag As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    Protected WithEvents UpdParameter As Global.System.Web.UI.UpdatePanel

    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
