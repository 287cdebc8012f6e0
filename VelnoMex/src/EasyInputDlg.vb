''' <summary>
''' EasyInput's modeless window: shows the selection's address and first value, and writes its
''' text into the selection.
''' </summary>
Public Class EasyInputDlg
    Inherits System.Windows.Forms.Form

    Friend WithEvents LabelAddr As New Label With {.Location = New Point(12, 12), .AutoSize = True}
    Friend WithEvents TextBoxText As New TextBox With {.Location = New Point(12, 36), .Width = 260}
    Friend WithEvents ButtonWrite As New Button With {.Location = New Point(197, 68), .Text = "写入"}

    Public Sub New()
        Text = "快速录入"
        ClientSize = New Size(284, 104)
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
        TopMost = True
        Controls.AddRange({LabelAddr, TextBoxText, ButtonWrite})
    End Sub

    ''' <summary>
    ''' Runs on each selection change and once when the tool starts; a multi-cell selection shows
    ''' only its top-left value, and an empty cell, whose Value is Nothing, shows as "".
    ''' </summary>
    Public Sub SelectChange(ByVal sh As Object, ByVal target As Excel.Range)
        LabelAddr.Text = target.Address(False, False)
        Dim v As Object = target.Cells(1, 1).Value
        TextBoxText.Text = If(v Is Nothing, "", v.ToString())
    End Sub

    ''' <summary>
    ''' Every cell of the current selection gets the same text.
    ''' </summary>
    Private Sub ButtonWrite_Click(sender As Object, e As EventArgs) Handles ButtonWrite.Click
        Dim rng As Excel.Range = GLB.xlApp.Selection
        rng.Value = TextBoxText.Text
    End Sub

    ''' <summary>
    ''' Closing the window, by its own close box or by the ribbon toggle, stops the tool, so the
    ''' toggle's pressed state follows.
    ''' </summary>
    Private Sub EasyInputDlg_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        EasyInput_Stop()
    End Sub
End Class
