''' <summary>
''' The caller reads OutState after the dialog closes: -1 cancel, 1 payslips or CSV (forCSV tells
''' which), 2 clock-in records, 3 the hidden combined button.
''' </summary>
Public Class frmPrintSelectForTimeCard
    ''' <summary>
    ''' Only the buttons other than cancel set this, so after cancel it keeps its earlier value;
    ''' read it only when OutState is not -1.
    ''' </summary>
    Public forCSV As Boolean
    ''' <summary>
    ''' Closing the window without pressing a button leaves this at its earlier value, which is 0 on
    ''' a new form, not -1.
    ''' </summary>
    Public OutState As Integer

    Private Sub btnCanecel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCanecel.Click
        OutState = -1
        Me.Close()
    End Sub

    Private Sub btnPrintMeisai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintMeisai.Click
        forCSV = False
        OutState = enmPrintOutType.ptoSlip
        Me.Close()
    End Sub

    Private Sub btnCSVTimeCard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCSVTimeCard.Click
        forCSV = True
        ' Same OutState as the payslip button; only forCSV tells the two apart.
        OutState = enmPrintOutType.ptoSlip
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        forCSV = False
        OutState = enmPrintOutType.ptoDakoku
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        forCSV = False
        OutState = 3
        Me.Close()
    End Sub
End Class
