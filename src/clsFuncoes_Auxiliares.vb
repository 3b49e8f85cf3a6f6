''' <summary>Helpers shared by the pages.</summary>
Public Class clsFuncoes_Auxiliares

    ''' <summary>Shows the message in a browser alert, in full and async postbacks alike.</summary>
    Public Shared Sub UserMsgBox(page As Page, msg As String)
        ScriptManager.RegisterStartupScript(page, page.GetType(), "UserMsgBox" & Guid.NewGuid().ToString("N"),
            "alert(" & HttpUtility.JavaScriptStringEncode(If(msg, ""), True) & ");", True)
    End Sub

End Class
