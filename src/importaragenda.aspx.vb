Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Collections.Generic


''' <summary>
''' Bulk-imports contacts for the authenticated user, one semicolon-separated line each, and lists
''' the lines that failed.
''' </summary>
Public Class importaragenda
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents txtContactos As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents cbEliminar As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents btnImportar As Global.System.Web.UI.WebControls.Button
    Protected WithEvents lblErrosGerais As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblSucesso As Global.System.Web.UI.WebControls.Label
    Protected WithEvents dgErros As Global.System.Web.UI.WebControls.DataGrid
    Protected WithEvents pnlListaErro As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents pnlResult As Global.System.Web.UI.WebControls.Panel

    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As Global.ASP.global_asax
        Get
            Return CType(Me.Context.ApplicationInstance, Global.ASP.global_asax)
        End Get
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'Verificar se e a 1ª vez que carrega
        If Page.IsPostBack = False Then

            'Alterar o titulo da página
            CType(Master.FindControl("lblTitulo"), Label).Text = "Importação de Endereços"

        End If

    End Sub

    Protected Sub btnImportar_Click(sender As Object, e As EventArgs) Handles btnImportar.Click

        'Limpar variavel de sessao
        Context.Session("Agenda") = Nothing

        'Limpar lbl erros gerais
        lblErrosGerais.Text = ""

        'Retirar a visibilidade ao datagrid
        dgErros.Visible = False
        dgErros.DataSource = Nothing
        dgErros.DataBind()

        'Separar por enter
        Dim contactos() As String = txtContactos.Text.Split(New String() {Environment.NewLine}, StringSplitOptions.None)

        'E separar os dados por ;
        Dim dados() As String
        Dim linha As String

        'Limpar o TextBox
        txtContactos.Text = ""

        'Classe auxiliar para guardar os erros
        Dim lista_Errados As New List(Of erroImportacao)
        ' Counts the lines with the wrong field count and the insert failures, as the grid lists them.
        Dim contaErros As Integer
        Dim contaSucesso As Integer

        Try
            'Apagar todos os Enderecos
            If cbEliminar.Checked Then
                ' Runs before any line is checked, so the book is cleared even when every line is
                ' rejected. If this throws, nothing is imported.
                Call BLL.bllEnderecos.Eliminar_Todos(HttpContext.Current.User.Identity.Name)
            End If


            'Passar por todas as linhas
            For Each linha In contactos

                'Validar se as linhas estao corretas
                dados = linha.Split(";"c)

                'Validar o numero de itens
                If dados.Length <> 11 Then
                    'Erro, os dados não estão bem preparados
                    lista_Errados.Add(New erroImportacao With {.Erro = "Linha inválida", .Linha = linha})
                    contaErros += 1
                Else

                    'Inserir o endereço
                    Try

                        Dim endereco As New Classes.clsEnderecos

                        endereco.Codigo = dados(0)
                        endereco.Nome = dados(1)
                        endereco.Contacto = dados(2)

                        endereco.Morada1 = dados(3)
                        endereco.Morada2 = dados(4)
                        endereco.CodigoPostal = dados(5)
                        endereco.Cidade = dados(6)
                        endereco.Pais = dados(7)
                        endereco.Telefone = dados(8)
                        endereco.Email = dados(9)
                        endereco.USA_Estado = dados(10)

                        endereco.Cliente = HttpContext.Current.User.Identity.Name

                        'Inserir na base de dados
                        Call BLL.bllEnderecos.Inserir(endereco)

                        contaSucesso += 1

                    Catch ex As Exception
                        'Erro
                        contaErros += 1
                        ' A failed insert is recorded and the loop goes on with the next line.
                        lista_Errados.Add(New erroImportacao With {.Erro = ex.Message, .Linha = linha})
                    End Try

                End If

            Next

            'Dar as infos
            pnlResult.Visible = True
            ' The total includes invalid and blank lines. For example, two good lines plus a
            ' trailing blank line show "Foram carregados 2/3".
            lblSucesso.Text = String.Format("Foram carregados {0}/{1}", contaSucesso, contactos.Length)
            pnlListaErro.GroupingText = String.Format("{0} erros", contaErros)

            If lista_Errados.Count > 0 Then
                dgErros.Visible = True
                dgErros.DataSource = lista_Errados
                dgErros.DataBind()
            End If

        Catch ex As Exception
            lblErrosGerais.Text = String.Format("Erro ao importar a agenda: {0}", ex.Message)
        End Try

        ' Unticked after every run, so the next import only clears the book if the box is ticked
        ' again.
        cbEliminar.Checked = False

    End Sub

End Class
