' Stand-in for the AjaxControlToolkit (not served by NuGet here): only the extenders and the
' members that the site uses. The extended controls keep working as plain form fields.
Imports System.Web.UI
Imports System.Web.UI.WebControls

''' <summary>Base of the extenders: the control that an extender works on.</summary>
Public MustInherit Class ExtenderBase
    Inherits Control

    Public Property TargetControlID As String

    Protected Function FindTarget(id As String) As Control
        If String.IsNullOrEmpty(id) Then Return Nothing
        Dim c As Control = Me.NamingContainer
        While c IsNot Nothing
            Dim found As Control = c.FindControl(id)
            If found IsNot Nothing Then Return found
            c = c.NamingContainer
        End While
        Return Nothing
    End Function
End Class

''' <summary>Date picker: the target TextBox takes the date as typed in Format.</summary>
Public Class CalendarExtender
    Inherits ExtenderBase

    Public Property Format As String = "dd-MM-yyyy"

    Protected Overrides Sub OnPreRender(e As EventArgs)
        MyBase.OnPreRender(e)
        Dim target = TryCast(FindTarget(TargetControlID), WebControl)
        If target IsNot Nothing Then target.Attributes("placeholder") = Format.ToLower()
    End Sub
End Class

''' <summary>Pop-up beside a TextBox: the pop-up control is shown with the page, and Commit puts
''' the chosen value into the target TextBox.</summary>
Public Class PopupControlExtender
    Inherits ExtenderBase

    Public Property PopupControlID As String
    Public Property Position As String

    Public Sub Commit(value As String)
        Dim target = TryCast(FindTarget(TargetControlID), ITextControl)
        If target IsNot Nothing Then target.Text = value
    End Sub

    Public Sub Cancel()
    End Sub
End Class
