''' <summary>
''' Dialog of rows that FormSetDevice builds: a label and a combo box, or a check box, for each
''' entry of a parameter's list. OK closes it with DialogResult.OK.
''' </summary>
Public Class FormCheck

    Public Lab() As Label
    Public Combo() As ComboBox
    Public Check() As CheckBox

    ''' <summary>
    ''' The callers add their rows to the form itself; they move into the scrolling panel above
    ''' the OK button, keeping their places, so rows past the form's height can be scrolled to.
    ''' </summary>
    Private Sub FormCheck_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Each c As Control In New ArrayList(Controls)
            If c IsNot RowsPanel AndAlso c IsNot ButtonPanel Then RowsPanel.Controls.Add(c)
        Next
    End Sub
End Class
