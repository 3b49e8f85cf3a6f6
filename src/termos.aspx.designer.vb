Option Strict On
Option Explicit On


Partial Public Class cliente_termos

    '''<summary>
    '''divTermo control.
    '''</summary>
    Protected WithEvents divTermo As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''cbConfirmo control.
    '''</summary>
    Protected WithEvents cbConfirmo As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''btnAceitar control.
    '''</summary>
    Protected WithEvents btnAceitar As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''lblErro control.
    '''</summary>
    Protected WithEvents lblErro As Global.System.Web.UI.WebControls.Label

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
