Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports BLL
Imports Classes

Partial Class cliente_escolha_contacto
    Inherits System.Web.UI.Page

	''' <summary>
	''' These hold the opener's control id and postback flag from the query string. Page fields are
	''' lost between requests, so the values are copied into session.
	''' </summary>
	Public _controlToEdit As String
	Public _isPostBack As String


	Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		' Bound on every request so that paging and PreRender have rows on postbacks.
		dgListagem.DataSource = bllEnderecos.Lista(CType(Session("User"), clsUtilizadores).Username)
		dgListagem.DataBind()

		If Not Page.IsPostBack Then
			_controlToEdit = Request.QueryString("controlID")
			Session.Add("controlToEdit", _controlToEdit)

			_isPostBack = Request.QueryString("isPostBack")
			Session.Add("isPostBack", _isPostBack)
		Else
			' Restores the values on postback. On the first load, Session.Add replaced any earlier
			' value under the same keys.
			If Not Session("controlToEdit") Is Nothing Then _controlToEdit = CStr(Session("controlToEdit"))
			If Not Session("isPostBack") Is Nothing Then _isPostBack = CStr(Session("isPostBack"))
		End If
	End Sub

	Protected Sub dgListagem_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles dgListagem.PageIndexChanging
		dgListagem.PageIndex = e.NewPageIndex
		dgListagem.DataBind()
	End Sub

	Protected Sub Page_LoadComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LoadComplete

	End Sub
	''' <summary>
	''' Gives each row's image button (control 1 of the fourth cell) a unique ID and a client click
	''' that calls opener.SetControlValue with the encoded control id, the row's data key and the
	''' postback flag.
	''' </summary>
	Protected Sub dgListagem_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgListagem.PreRender
		Dim bt As WebControls.ImageButton
		For Each linha As WebControls.GridViewRow In dgListagem.Rows
			bt = linha.Cells(3).Controls(1)
			bt.ID = "Selectionar_" & linha.RowIndex
			bt.OnClientClick = "javascript:window.opener.SetControlValue('" & System.Web.HttpUtility.JavaScriptStringEncode(_controlToEdit) & "','" & dgListagem.DataKeys.Item(linha.RowIndex).Value.ToString & "','" & _isPostBack & "');"
		Next
	End Sub
End Class
