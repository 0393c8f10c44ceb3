''' <summary>
''' Combo box that discards mouse-wheel messages (522), so wheel scrolling never changes its
''' selection.
''' </summary>
Public Class NoWheelCombobox
    Inherits ComboBox
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Dim WM_MOUSEWHEEL As Integer = 522

        Select Case m.Msg
            Case WM_MOUSEWHEEL
                Return
            Case Else
        End Select

        MyBase.WndProc(m)
    End Sub
End Class
