Option Strict Off
Option Explicit On
Imports System.Security.Cryptography
Imports DBHelper
Imports System.IO.Compression
Imports System.data.SqlClient


Partial Public Class Main
    Inherits System.Windows.Forms.Form


    Private Sub linkChildDownlod_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkChildDownlod.LinkClicked
        openLink("http://files.vendor.example/PriveDexChild/PriveDexChildSetUp.zip")
    End Sub

    Private Sub linkHowTo_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkHowTo.LinkClicked
        openLink("http://www.vendor.example/kn_net.htm")
    End Sub

    ' Mono's shell execute does not reach the desktop's opener, so on Unix xdg-open takes the address.
    Private Sub openLink(ByVal url As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            System.Diagnostics.Process.Start("xdg-open", url)
        Else
            System.Diagnostics.Process.Start(url)
        End If
    End Sub


    Private Sub Button10_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button10.Click
        flgHJ = True
        Dim frm As New frmSpanSalaryList
        frm.ShowDialog()

    End Sub


    Private Sub lstUpdate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstUpdate.SelectedIndexChanged

        ' Late-bound through sender under Option Strict Off; -1 means nothing is selected, and
        ' empty text removes the tooltip.
        If sender.selectedindex < 0 Then
            ToolTip1.SetToolTip(sender, "")
        Else
            ToolTip1.SetToolTip(sender, CStr(sender.selecteditem))
        End If
    End Sub


    Private Sub Main_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize, Me.Load
        ' Mono maximizes the form before the font scaling moves the panels, so Load places them again.
        ' Pins the menu 20 pixels inside the right edge.
        pnlMenu.Left = Me.Width - pnlMenu.Width - 20

        pnlSetTime.Top = Me.Height - pnlSetTime.Height - 60

        ' Must follow the panel move, because the list stops 20 pixels above the panel's new top.
        ' E.g. form height 600 and panel height 100 give top 440, so a list at top 50 gets height
        ' 370.
        lstStaff.Height = pnlSetTime.Top - lstStaff.Top - 20

    End Sub
End Class
