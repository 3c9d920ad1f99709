''' <summary>Enter in the program's grids: every grid is a ScrollDataGridView.</summary>
<Collection("program")>
Public Class GridTests

    ''' <summary>Enter in the last visible column (a hidden one after it) commits the edit and keeps a current cell.</summary>
    <Fact>
    Public Sub EnterInTheLastVisibleColumnCommitsTheEdit()
        Using f As New Form
            Dim g As New ScrollDataGridView
            f.Controls.Add(g)
            g.Columns.Add("name", "name")
            g.Columns.Add("upValue", "upValue")
            g.Columns.Add("startTime", "startTime")
            g.Columns(2).Visible = False
            g.Rows.Add("深夜", "25", "1320")
            g.AllowUserToAddRows = False
            Dim changed As Object = Nothing
            AddHandler g.CellValueChanged, Sub(s, e) changed = g.Item(e.ColumnIndex, e.RowIndex).Value
            f.Show()
            g.CurrentCell = g.Item(1, 0)
            g.BeginEdit(True)
            g.EditingControl.Text = "30"
            Assert.True(g.ProcessRightKey(Keys.Enter))
            Assert.NotNull(g.CurrentCell)
            Assert.Equal("30", changed)
        End Using
    End Sub

End Class
