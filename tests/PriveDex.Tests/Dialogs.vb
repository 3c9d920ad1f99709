''' <summary>
''' What the tests share for driving the program's forms and its modal windows as a user would:
''' opening a form, calling a private handler, and answering the dialogs a job opens from a timer
''' on the test's own thread (Mono's message box and file dialog are forms there too).
''' </summary>
Module Dialogs

    ''' <summary>As the main window's buttons open them.</summary>
    Function Open(Of T As {Form, New})() As T
        flgHJ = True
        Dim f As New T
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ' Calls a private handler, as the control's event would.
    Sub Raise(ByVal target As Object, ByVal handler As String, Optional ByVal e As EventArgs = Nothing)
        target.GetType().GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, New Object() {Nothing, If(e, EventArgs.Empty)})
    End Sub

    ' Answers the modal windows that open next, in order, from a timer on this thread, and notes each
    ' one in seen (a message box by its text, a form by its type): each answer takes the topmost new
    ' window if it is of its kind, and is given again if the window is still on top a second later
    ' (Mono's file dialog may put up a warning over it when its remembered folder is gone). Any other
    ' window is cancelled, so a wrong path fails instead of hanging. The windows are disposed with the
    ' timer, while their owner still stands: Mono's finalizer would otherwise lay out the closed owner.
    Function Answer(ByVal seen As List(Of String), ByVal ParamArray steps() As Func(Of Form, Boolean)) As Timer
        Dim q As New Queue(Of Func(Of Form, Boolean))(steps)
        Dim answered As New Dictionary(Of Form, Func(Of Form, Boolean))
        Dim waited As Integer
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                Dim fm = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal)
                                If fm Is Nothing Then Return
                                If answered.ContainsKey(fm) Then
                                    waited += 1
                                    If waited Mod 5 = 0 AndAlso answered(fm) IsNot Nothing Then answered(fm)(fm)
                                    Return
                                End If
                                waited = 0
                                seen.Add(MessageText(fm))
                                If q.Count > 0 AndAlso q.Peek()(fm) Then
                                    answered(fm) = q.Dequeue()
                                Else
                                    answered(fm) = Nothing
                                    fm.DialogResult = DialogResult.Cancel
                                End If
                            End Sub
        AddHandler tm.Disposed, Sub()
                                    For Each fm In answered.Keys
                                        fm.Dispose()
                                    Next
                                End Sub
        tm.Start()
        Return tm
    End Function

    Function Answer(ByVal ParamArray steps() As Func(Of Form, Boolean)) As Timer
        Return Answer(New List(Of String), steps)
    End Function

    ' A message box by its text (Mono's MessageBoxForm keeps it in msgbox_text), any other window by its type.
    Function MessageText(ByVal fm As Form) As String
        Dim text = fm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(text Is Nothing, fm.GetType().Name, CStr(text.GetValue(fm)))
    End Function

    Function Box(ByVal result As DialogResult) As Func(Of Form, Boolean)
        Return Function(fm)
                   If fm.GetType().Name <> "MessageBoxForm" Then Return False
                   fm.DialogResult = result
                   Return True
               End Function
    End Function

    Friend ReadOnly Ok As Func(Of Form, Boolean) = Box(DialogResult.OK)

    ' Works a window of the program once it is up, as a user would.
    Function Use(Of T As Form)(ByVal act As Action(Of T)) As Func(Of Form, Boolean)
        Return Function(fm)
                   If Not TypeOf fm Is T Then Return False
                   fm.BeginInvoke(New MethodInvoker(Sub() act(DirectCast(fm, T))))
                   Return True
               End Function
    End Function

    ' Types a path into a file dialog's file-name box and accepts it (Mono's dialog is a form).
    ' When the folder the dialog remembers is gone, it falls back to the desktop folder and
    ' refuses to save while that does not exist, as on a machine without a desktop.
    Function FileName(ByVal p As String) As Func(Of Form, Boolean)
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        Return Function(fm)
                   Dim nameBox = AllControls(fm).OfType(Of ComboBox)().FirstOrDefault(Function(cb) cb.GetType() Is GetType(ComboBox) AndAlso cb.DropDownStyle = ComboBoxStyle.DropDown)
                   If nameBox Is Nothing OrElse fm.AcceptButton Is Nothing Then Return False
                   nameBox.Text = p
                   fm.BeginInvoke(New MethodInvoker(Sub() fm.AcceptButton.PerformClick()))
                   Return True
               End Function
    End Function

    ''' <summary>
    ''' Runs act while a timer answers the modal dialogs it opens: answer gets each dialog in turn
    ''' (MsgBox included) and closes it.
    ''' </summary>
    Sub WithDialogs(ByVal act As Action, ByVal answer As Action(Of Form))
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                For Each frm As Form In Application.OpenForms
                                    If frm.Modal Then
                                        tm.Stop()
                                        answer(frm)
                                        tm.Start()
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
        Try
            act()
        Finally
            tm.Stop()
            tm.Dispose()
        End Try
    End Sub

    ''' <summary>Answers Mono's save dialog with the file name, and any message box with its first button.</summary>
    Sub SaveAs(ByVal d As Form, ByVal fileName As String)
        If d.Text = "Save As" Then
            AllControls(d).OfType(Of ComboBox)().First(Function(c) c.Text = "" AndAlso c.GetType Is GetType(ComboBox)).Text = fileName
            AllControls(d).OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
        Else
            FirstButton(d)
        End If
    End Sub

    ''' <summary>Clicks the first button of a message box: OK or Yes.</summary>
    Sub FirstButton(ByVal frm As Form)
        Dim b = AllControls(frm).OfType(Of Button)().OrderBy(Function(x) x.Left).First()
        b.PerformClick()
    End Sub

    Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

End Module
