Namespace Classes

''' <summary>
''' The site's asp:TextBox (mapped in web.config through tagMapping). A MultiLine box is rendered with the writer's
''' indent at 0: under Mono the box writes a newline and then its text through the HtmlTextWriter, which would indent
''' the text with tabs inside nested tables (the wizard's steps), and the browser would post those tabs back.
''' </summary>
Public Class TextBoxMultiLinha
    Inherits TextBox

    Protected Overrides Sub Render(writer As HtmlTextWriter)
        Dim indent As Integer = writer.Indent
        If TextMode = TextBoxMode.MultiLine Then writer.Indent = 0
        MyBase.Render(writer)
        writer.Indent = indent
    End Sub

End Class

End Namespace
