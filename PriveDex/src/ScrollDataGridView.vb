Public Class ScrollDataGridView
    Inherits System.Windows.Forms.DataGridView

    ' Scroll bar message constants
    Private WM_HSCROLL As Int32 = &H114
    Private WM_VSCROLL As Int32 = &H115

    ''' <summary>
    ''' Stays Nothing when the grid is sited.
    ''' </summary>
    Private nsb As NativeScrollBar

    ' Attach the scroll bars on grid creation
    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        MyBase.OnHandleCreated(e)

        ' Do not attach the scroll bars if we are in Design mode since they will
        ' be explicitly sited. If we are not in Design mode then we must attach them.
        If Me.Site Is Nothing Then
            nsb = New NativeScrollBar(Me)
        End If
    End Sub

    ' Release the scroll bars
    Protected Overrides Sub OnHandleDestroyed(ByVal e As System.EventArgs)
        MyBase.OnHandleDestroyed(e)

        ' Release the scroll bars on control destruction 
        ' Yes, we must check for null as we do not attach these in Design mode
        If Not nsb Is Nothing Then
            nsb.DestroyHandle()
        End If
    End Sub


    ' Window message handler
    Protected Overrides Sub WndProc(ByRef m As Message)

        ' Determine the message sent to the control
        Select Case m.Msg

            ' An LParam equal to the bar's own handle means the message came from that bar, so it
            ' is not reflected back to it.
            Case WM_VSCROLL
                ' Vertical scroll. Reflect the message
                ' back to the scroll bar.
                If m.LParam <> VerticalScrollBar.Handle And _
                    VerticalScrollBar.Visible Then

                    Control.ReflectMessage(VerticalScrollBar.Handle, m)
                End If

            Case WM_HSCROLL
                ' Horizontal scroll. Reflect the message
                ' back to the scroll bar.
                If m.LParam <> HorizontalScrollBar.Handle And _
                    HorizontalScrollBar.Visible Then

                    Control.ReflectMessage(HorizontalScrollBar.Handle, m)
                End If

        End Select

        ' Call the base class method
        MyBase.WndProc(m)

    End Sub

    ''' <summary>
    ''' Enter arrives here while a cell is being edited and through ProcessDataGridViewKey
    ''' otherwise, so both overrides route it the same way.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If (keyData And Keys.KeyCode) = Keys.Enter Then
            If MYDG_TateType = False Then
                Return ProcessRightKey(keyData)
            Else
                Return ProcessDownKey(keyData)
            End If
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If

    End Function

    Protected Overrides Function ProcessDataGridViewKey(ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        If e.KeyCode = Keys.Enter Then

            If MYDG_TateType = False Then
                Return ProcessRightKey(e.KeyData)
            Else
                Return ProcessDownKey(e.KeyData)
            End If
        Else
            Return MyBase.ProcessDataGridViewKey(e)
        End If
    End Function

    ''' <summary>
    ''' Checks run in priority order: the row-end wrap to MyDG_LeftCol, then the MyDG_TateCol jump
    ''' (only when it is above 0), then the edit-column list.
    ''' </summary>
    Public Function ProcessRightKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If (keyData And Keys.KeyCode) = Keys.Enter Then

            ' Really brute force, but let's do this...
            If CurrentCell Is Nothing Then
                Return True
            End If

            ' if the current cell is either the last column
            ' or the last edit column and there
            ' are more rows....
            If (CurrentCell.ColumnIndex = ColumnCount - 1 _
                Or CurrentCell.ColumnIndex = MyDG_LastCol) _
                And (CurrentCell.RowIndex + 1 <= RowCount - 1) Then
                ' move to the left column of the next row
                CurrentCell = Rows(CurrentCell.RowIndex + 1).Cells(MyDG_LeftCol)
            ElseIf MyDG_TateCol > 0 And CurrentCell.ColumnIndex = MyDG_TateCol And (CurrentCell.RowIndex + 1 <= RowCount - 1) Then
                ' move to the same column of the next row
                CurrentCell = Rows(CurrentCell.RowIndex + 1).Cells(MyDG_TateCol)
            Else
                Dim bUsed As Boolean = False

                ' MyDG_EditCol lists the edit columns in Enter order. For example, with {2, 5, 7}
                ' and MyDG_EditColSuu 3, Enter moves 2 to 5 and 5 to 7; 7 has no successor, so the
                ' base right move applies.
                For i As Integer = 0 To MyDG_EditColSuu - 1
                    If CurrentCell.ColumnIndex = MyDG_EditCol(i) And i < MyDG_EditColSuu - 1 Then
                        CurrentCell = Rows(CurrentCell.RowIndex).Cells(MyDG_EditCol(i + 1))
                        bUsed = True
                        Exit For
                    End If
                Next

                ' otherwise just move right; past the last visible column Mono's base move leaves no
                ' current cell, so there the edit is only committed
                If bUsed = False And Columns.Cast(Of DataGridViewColumn)().Any(Function(c) c.Visible And c.Index > CurrentCell.ColumnIndex) Then
                    MyBase.ProcessRightKey(keyData)
                ElseIf bUsed = False Then
                    EndEdit()
                End If
            End If
        End If
        ' Returning True marks the key as handled, so the grid does no further processing of it.
        Return True
    End Function

    Public Function ProcessDownKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        If (keyData And Keys.KeyCode) = Keys.Enter Then

            ' brute-force technique again
            If CurrentCell Is Nothing Then
                Return True
            End If
            If CurrentCell.RowIndex = RowCount - 1 And
                CurrentCell.ColumnIndex + 1 <= ColumnCount - 1 Then

                ' On the last row, Enter wraps to MYDG_TopRow of the next column. In the last
                ' column it falls through to the base down move.
                Try
                    ' last full row and there are more columns
                    CurrentCell = Rows(MYDG_TopRow).Cells(CurrentCell.ColumnIndex + 1)
                Catch ex As Exception
                    ' handles non-editable column situation
                End Try
            Else
                ' base mode movement
                MyBase.ProcessDownKey(keyData)
            End If
        End If

        Return True
    End Function

End Class
