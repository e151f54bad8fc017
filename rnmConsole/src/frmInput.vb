''' <summary>A small dialog that asks for one or more values, each under its prompt.</summary>
Public Class frmInput
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the value boxes in prompt order, so Value(i) returns the text typed under Prompts(i).
    ''' </summary>
    Private ReadOnly Boxes As New List(Of TextBox)

    ''' <summary>
    ''' Values must have at least as many entries as Prompts, since Values(i) is read for each
    ''' prompt index.
    ''' </summary>
    Public Sub New(ByVal Title As String, ByVal Prompts() As String, ByVal Values() As String)
        Me.Text = Title
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        ' Each prompt takes a 50-pixel row and the button strip adds 44, so three prompts give a
        ' client height of 194.
        Me.ClientSize = New Drawing.Size(380, 50 * Prompts.Length + 44)
        For i As Integer = 0 To Prompts.Length - 1
            Me.Controls.Add(New Label With {.Text = Prompts(i), .Location = New Drawing.Point(12, 10 + 50 * i), .Size = New Drawing.Size(356, 16)})
            Dim Box As New TextBox With {.Name = "txtValue" & i, .Text = Values(i), .Location = New Drawing.Point(12, 28 + 50 * i), .Size = New Drawing.Size(356, 20)}
            Boxes.Add(Box)
            Me.Controls.Add(Box)
        Next
        ' The buttons sit 12 pixels below the last row. Their DialogResult closes a dialog shown
        ' with ShowDialog, and AcceptButton and CancelButton bind Enter and Esc to them.
        Dim btnOK As New Button With {.Name = "btnOK", .Text = "設定", .DialogResult = DialogResult.OK, .Location = New Drawing.Point(212, 50 * Prompts.Length + 12)}
        Dim btnCancel As New Button With {.Name = "btnCancel", .Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Location = New Drawing.Point(293, 50 * Prompts.Length + 12)}
        Me.Controls.Add(btnOK)
        Me.Controls.Add(btnCancel)
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
    End Sub

    Public Function Value(ByVal i As Integer) As String
        Return Boxes(i).Text
    End Function
End Class
