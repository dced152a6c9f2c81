''' <summary>
''' A date picker with OK and Cancel. OK sets SelectPickDate and sPickDate.
''' </summary>
Public Class ADPickDate
    Inherits Form
    ''' <summary>
    ''' PickDate.Value keeps the time of day as well as the date, so the OK handler below strips the
    ''' time before storing the result.
    ''' </summary>
    Friend WithEvents PickDate As New DateTimePicker With {.Location = New Point(12, 12)}
    Friend WithEvents cmdOK As New Button With {.Text = "&OK", .Location = New Point(12, 44)}
    Friend WithEvents cmdCan As New Button With {.Text = "&Cancel", .Location = New Point(100, 44)}

    Public Sub New()
        Text = "Pick Date" : ClientSize = New Size(230, 80) : FormBorderStyle = FormBorderStyle.FixedDialog
        Controls.AddRange({PickDate, cmdOK, cmdCan})
        ' Enter clicks OK and Esc clicks Cancel, so both keys go through the handlers below and
        ' set SelectPickDate.
        AcceptButton = cmdOK : CancelButton = cmdCan
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        ' Because of .Date, sPickDate always holds midnight of the picked day.
        SelectPickDate = True : sPickDate = PickDate.Value.Date
        Close()
    End Sub

    Private Sub cmdCan_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCan.Click
        SelectPickDate = False
        Close()
    End Sub
End Class
