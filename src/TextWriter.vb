''' <summary>
''' Shows the shared W_TxtWriter text in an editable box on a form centred in the screen's working
''' area, with maximizing disabled. Edits are copied back to W_TxtWriter only when the exit button
''' is clicked.
''' </summary>
Public Class TextWriter

    Private Sub TextWriter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim workingRectangle As Rectangle = SystemInformation.WorkingArea
        Dim x As Integer = workingRectangle.Left + (workingRectangle.Width - Me.Width) / 2
        Dim y As Integer = workingRectangle.Top + (workingRectangle.Height - Me.Height) / 2
        Me.Location = New Point(x, y)
        Me.MaximizeBox = False
        Me.TxtPerigrafi.Text = W_TxtWriter
    End Sub

    Private Sub BtnExit_Click(sender As Object, e As EventArgs) Handles BtnExit.Click
        W_TxtWriter = TxtPerigrafi.Text
        Close()
    End Sub
End Class
