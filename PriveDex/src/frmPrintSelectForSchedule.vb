''' <summary>
''' Lets the user pick a schedule output and closes at once, leaving the choice for the caller in
''' OutState and forCSV: -1 on cancel, 1 by date, 2 by staff, and CSV uses 1 with forCSV True.
''' </summary>
Public Class frmPrintSelectForSchedule

    Public forCSV As Boolean
    Public OutState As Integer

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        OutState = -1
        Me.Close()
    End Sub

    Private Sub btnPrintByDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintByDate.Click
        forCSV = False
        OutState = 1
        Me.Close()
    End Sub

    Private Sub btnPrintByStaff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintByStaff.Click
        forCSV = False
        OutState = 2
        Me.Close()
    End Sub

    Private Sub btnCSV_Click(sender As System.Object, e As System.EventArgs) Handles btnCSV.Click
        forCSV = True
        OutState = 1
        Me.Close()
    End Sub
End Class
