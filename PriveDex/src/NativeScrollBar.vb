''' <summary>
''' ScrollDataGridView のハンドルに付く NativeWindow。グリッドが破棄されるとき DestroyHandle で外す
''' </summary>
Public Class NativeScrollBar
    Inherits NativeWindow

    Public Sub New(ByVal grid As DataGridView)
        AssignHandle(grid.Handle)
    End Sub

    Public Overrides Sub DestroyHandle()
        ReleaseHandle()
    End Sub
End Class
