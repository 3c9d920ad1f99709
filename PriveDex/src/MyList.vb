''' <summary>
''' ListBox・ComboBox の項目。name を表示し、itemdata に ID、code にコードを持つ
''' </summary>
Public Class MyList
    Public name As String
    Public itemdata As Integer
    Public code As String

    Public Sub New(ByVal name As String, ByVal itemdata As Integer, ByVal code As String)
        Me.name = name
        Me.itemdata = itemdata
        Me.code = code
    End Sub

    ''' <summary>
    ''' ListBox and ComboBox show an item by calling ToString, so only name appears on screen, while
    ''' itemdata and code stay hidden.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return name
    End Function
End Class
