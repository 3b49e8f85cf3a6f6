' Shows the state history of a consignment note in the dgListagem grid. Page_Load takes the key
' from three places in turn: session values, then a dash-separated "CP" query value, then an "ID"
' query value. It then calls one of the two Carregar_Dados overloads, and Label2 shows not-found
' or error text.
Partial Public Class CP_Estado_Pop
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Label2.Text = ""
        Try
            If Session("CartaPorte") IsNot Nothing AndAlso Session("Serie") IsNot Nothing AndAlso Session("Validacao") IsNot Nothing Then
                Dim CP As Integer = 0
                Integer.TryParse(Session("CartaPorte"), CP)
                Dim Serie As String = Session("Serie")
                Dim Validacao As String = Session("Validacao")

                ' Clearing the keys after reading means a refresh or later visit won't reuse them.
                Session("CartaPorte") = Nothing
                Session("Serie") = Nothing
                Session("Validacao") = Nothing

                Carregar_Dados(Validacao, CP, Serie)
                If dgListagem.Rows.Count = 0 Then Label2.Text = "Carta de Porte não foi encontrada."
            ElseIf Request("CP") IsNot Nothing Then
                ' The value is expected as validation-series-number. For example, "7-A-123" gives
                ' Validacao "7", Serie "A" and CP 123, and any parts after the third are ignored.
                Dim Valores() As String = Request("CP").ToString.Split("-"c)
                If Valores.Length > 2 Then
                    Dim CP As Integer = 0
                    ' A non-numeric number leaves CP at 0.
                    Integer.TryParse(Valores(2), CP)
                    Dim Serie As String = Valores(1)
                    Dim Validacao As String = Valores(0)
                    Carregar_Dados(Validacao, CP, Serie)
                    If dgListagem.Rows.Count = 0 Then Label2.Text = "Carta de Porte não foi encontrada."
                Else
                    Label2.Text = "Carta de Porte inválida"
                End If
            ElseIf Request("ID") IsNot Nothing Then
                Carregar_Dados(Request("ID").ToString)
                If dgListagem.Rows.Count = 0 Then Label2.Text = "Carta de Porte não foi encontrada."
            Else
                Label2.Text = "Carta de Porte não foi encontrada."
            End If
        Catch ex As Exception
            Label2.Text = "Erro ao carregar dados!" & vbNewLine & Server.HtmlEncode(ex.Message)
        End Try
    End Sub

    Private Sub Carregar_Dados(ByVal Validacao As String, ByVal CartaPorte As Integer, ByVal Serie As String)
        ' CInt throws on a non-numeric Validacao, and Page_Load's Catch shows that message.
        dgListagem.DataSource = BLL.bllCP_Estados.Tracking(CInt(Validacao), CStr(CartaPorte), Serie)
        dgListagem.DataBind()
    End Sub

    Private Sub Carregar_Dados(ByVal ID As String)
        dgListagem.DataSource = BLL.bllCP_Estados.Ver_Estados_ID(ID)
        dgListagem.DataBind()
    End Sub

End Class
