' Handles focus and edit events on the time card form. Either grid gaining focus resets the shared
' MyDG_ column fields, and an edited amount box, unless flgHyouji is True, turns btnKakutei pink
' and refreshes the shown figures.
Partial Public Class frmTimeCard
    Inherits System.Windows.Forms.Form

    Private Sub gridTeate_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles gridTeate.GotFocus
        ' Both grids write identical values, so these fields carry no per-grid state.
        MyDG_LeftCol = 1
        MyDG_LastCol = 1

        MyDG_EditColSuu = 1
        MyDG_EditCol(0) = 1
    End Sub

    Private Sub gridKoujo_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles gridKoujo.GotFocus
        MyDG_LeftCol = 1
        MyDG_LastCol = 1

        MyDG_EditColSuu = 1
        MyDG_EditCol(0) = 1
    End Sub

    Private Sub txtSyotokuZei_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtSyotokuZei.TextChanged
        ' While flgHyouji is True, edits neither recolor the button nor recalculate anything.
        If flgHyouji = True Then
            Exit Sub
        Else
            btnKakutei.BackColor = Color.Pink
            ' Unlike the pay boxes below, calcAndIndicateTax is not called here, so only the total
            ' refreshes.
            Call indicateTotal()
        End If
    End Sub

    Private Sub txtZangyou_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtZangyou.TextChanged
        If flgHyouji = True Then
            Exit Sub
        Else
            btnKakutei.BackColor = Color.Pink
            ' Tax is computed before indicateTotal runs, and the same order follows edits to
            ' txtZoneUp, txtHoldayUp and txtBaseSaraly.
            Call calcAndIndicateTax()
            Call indicateTotal()
        End If
    End Sub

    Private Sub txtZoneUp_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtZoneUp.TextChanged
        If flgHyouji = True Then
            Exit Sub
        Else
            btnKakutei.BackColor = Color.Pink
            Call calcAndIndicateTax()
            Call indicateTotal()
        End If
    End Sub

    Private Sub txtHoldayUp_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtHoldayUp.TextChanged
        If flgHyouji = True Then
            Exit Sub
        Else
            btnKakutei.BackColor = Color.Pink
            Call calcAndIndicateTax()
            Call indicateTotal()
        End If
    End Sub

    Private Sub txtBaseSaraly_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtBaseSaraly.TextChanged
        If flgHyouji = True Then
            Exit Sub
        Else
            btnKakutei.BackColor = Color.Pink
            Call calcAndIndicateTax()
            Call indicateTotal()
        End If
    End Sub

End Class
