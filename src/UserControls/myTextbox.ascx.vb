''' <summary>A TextBox for numbers: ToString gives its text, with '.' or ',' as the decimal separator
''' of the current culture, so that the pages can parse it.</summary>
Public Class UserControls_myTextbox
    Inherits UserControl

    Protected WithEvents txt As TextBox

    Public Property Text As String
        Get
            Dim sep As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            Return txt.Text.Trim().Replace(".", sep).Replace(",", sep)
        End Get
        Set(value As String)
            txt.Text = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return Text
    End Function

End Class
