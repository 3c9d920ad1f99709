''' <summary>
''' Each test runs in a new empty working folder, as the program does in its own folder:
''' setup.txt and the rest lie there under their Windows names, and bssift.db is made there.
''' </summary>
Public Class TestFolder
    Implements IDisposable

    Public ReadOnly Path As String
    Private ReadOnly oldDir As String

    Public Sub New(Optional ByVal withTables As Boolean = True)
        oldDir = Environment.CurrentDirectory
        Path = IO.Path.Combine(IO.Path.GetTempPath(), "pdx" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path)
        Environment.CurrentDirectory = Path
        DBType = DBTypes.SQLite
        pbl_strConnectionString = "Data Source=bssift.db"
        If withTables Then Assert.True(New clsMkSQL().TblCheck())
    End Sub

    Public Function Scalar(ByVal sql As String) As Object
        Using cn As New SQLite.SQLiteConnection(pbl_strConnectionString)
            cn.Open()
            Using cmd As New SQLite.SQLiteCommand(sql, cn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Sub Execute(ByVal sql As String)
        Using cn As New SQLite.SQLiteConnection(pbl_strConnectionString)
            cn.Open()
            Using cmd As New SQLite.SQLiteCommand(sql, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = oldDir
        Try
            Directory.Delete(Path, True)
        Catch
        End Try
    End Sub
End Class
