Option Strict On
Option Explicit On

Partial Public Class cliente_atualizarficha

    '''<summary>
    '''UpdateProgress1 control.
    '''</summary>
    Protected WithEvents UpdateProgress1 As Global.System.Web.UI.UpdateProgress

    '''<summary>
    '''rbParticular control.
    '''</summary>
    Protected WithEvents rbParticular As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''txtNome control.
    '''</summary>
    Protected WithEvents txtNome As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''RequiredFieldValidator1 control.
    '''</summary>
    Protected WithEvents RequiredFieldValidator1 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''txtContacto control.
    '''</summary>
    Protected WithEvents txtContacto As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtMorada1 control.
    '''</summary>
    Protected WithEvents txtMorada1 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''RequiredFieldValidator2 control.
    '''</summary>
    Protected WithEvents RequiredFieldValidator2 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''txtPais control.
    '''</summary>
    Protected WithEvents txtPais As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''RequiredFieldValidator5 control.
    '''</summary>
    Protected WithEvents RequiredFieldValidator5 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''txtCP control.
    '''</summary>
    Protected WithEvents txtCP As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''RequiredFieldValidator3 control.
    '''</summary>
    Protected WithEvents RequiredFieldValidator3 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''pceCP control.
    '''</summary>
    Protected WithEvents pceCP As Global.AjaxControlToolkit.PopupControlExtender

    '''<summary>
    '''txtCidade control.
    '''</summary>
    Protected WithEvents txtCidade As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''RequiredFieldValidator4 control.
    '''</summary>
    Protected WithEvents RequiredFieldValidator4 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''rbCPs control.
    '''</summary>
    Protected WithEvents rbCPs As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''up2 control.
    '''</summary>
    Protected WithEvents up2 As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''pnlLocalidade control.
    '''</summary>
    Protected WithEvents pnlLocalidade As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''pceLocalidade control.
    '''</summary>
    Protected WithEvents pceLocalidade As Global.AjaxControlToolkit.PopupControlExtender

    '''<summary>
    '''txtTelefone control.
    '''</summary>
    Protected WithEvents txtTelefone As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtEmail control.
    '''</summary>
    Protected WithEvents txtEmail As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''cbNotificacaoEmail control.
    '''</summary>
    Protected WithEvents cbNotificacaoEmail As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''cbNotificacaoSMS control.
    '''</summary>
    Protected WithEvents cbNotificacaoSMS As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''cbNotificacaoTelefone control.
    '''</summary>
    Protected WithEvents cbNotificacaoTelefone As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''lblResult control.
    '''</summary>
    Protected WithEvents lblResult As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''btnGravar control.
    '''</summary>
    Protected WithEvents btnGravar As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''UpdatePanel1 control.
    '''</summary>
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''Profile property.
    '''</summary>
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    '''<summary>
    '''ApplicationInstance property.
    '''</summary>
    Protected ReadOnly Property ApplicationInstance() As Global.ASP.global_asax
        Get
            Return CType(Me.Context.ApplicationInstance, Global.ASP.global_asax)
        End Get
    End Property
End Class
