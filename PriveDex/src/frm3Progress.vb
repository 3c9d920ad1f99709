' Declares a form class that adds no members or logic of its own.
Imports System.Windows.Forms

Public Class frm3Progress
End Class
