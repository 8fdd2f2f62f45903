<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the modal windows that the code under test opens, as a user would, from a timer that
''' runs inside their message loop.
''' </summary>
Friend Module Dialogs
    ''' <summary>
    ''' The first window matching that opens after this call gets answered, once. The timer it
    ''' returns is still running while no such window has opened.
    ''' </summary>
    Public Function AnswerNext(ByVal matches As Func(Of Form, Boolean), ByVal answer As Action(Of Form)) As Timer
        Dim before As New List(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim t As New Timer With {.Interval = 30}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
                                   If Not before.Contains(f) AndAlso f.Visible AndAlso matches(f) Then
                                       t.Stop()
                                       answer(f)
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    Public Sub Answer(Of T As Form)(ByVal answer As Action(Of T))
        AnswerNext(Function(f) TypeOf f Is T, Sub(f) answer(DirectCast(f, T)))
    End Sub

    ''' <summary>
    ''' A message box: its text goes into the list, and it is closed with the result given.
    ''' </summary>
    Public Function AnswerMessage(ByVal result As DialogResult) As List(Of String)
        Dim texts As New List(Of String)
        AnswerNext(Function(f) f.GetType.Name = "MessageBoxForm", Sub(f)
                                                                     texts.Add(FieldOf(f, "msgbox_text"))
                                                                     f.DialogResult = result
                                                                 End Sub)
        Return texts
    End Function

    ''' <summary>
    ''' An InputBox: the text typed, then OK.
    ''' </summary>
    Public Function AnswerInput(ByVal text As String) As Timer
        Return AnswerNext(Function(f) f.Controls.OfType(Of TextBox).Any AndAlso f.Controls.OfType(Of Button).Any(Function(b) b.Text = "OK"), _
                          Sub(f)
                              f.Controls.OfType(Of TextBox).First.Text = text
                              f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                          End Sub)
    End Function

    ''' <summary>
    ''' A file dialog: the path typed into its file name box, then its Open or Save button; with no
    ''' path, its Cancel button.
    ''' </summary>
    Public Sub AnswerFile(ByVal path As String)
        AnswerNext(Function(f) IsFileDialog(f), _
                   Sub(f)
                       Dim all As New List(Of Control)
                       Dim walk As Action(Of Control) = Sub(c)
                                                            all.Add(c)
                                                            For Each child As Control In c.Controls
                                                                walk(child)
                                                            Next
                                                        End Sub
                       walk(f)
                       ' Mono's file dialog lists its folder on a thread of its own, then makes
                       ' thumbnails of the pictures in it on another, which holds a lock while it waits
                       ' for this thread to show each one; closing the dialog takes that lock. So the
                       ' answer waits for the listing, then is given while this thread holds the lock,
                       ' however many pictures the folder holds.
                       Dim view As Control = all.First(Function(c) c.GetType.Name = "MWFFileView")
                       Dim thumbnails As Object = Nothing
                       Do
                           Application.DoEvents()
                           Dim worker As Threading.Thread = FieldOf(FieldOf(view, "vfs"), "worker")
                           thumbnails = FieldOf(view, "thumbCreator")
                           If worker IsNot Nothing AndAlso Not worker.IsAlive AndAlso thumbnails IsNot Nothing Then Exit Do
                       Loop
                       Dim lock As Object = FieldOf(thumbnails, "lockobject")
                       Do Until Threading.Monitor.TryEnter(lock)
                           Application.DoEvents()
                       Loop
                       Try
                           If path Is Nothing Then
                               all.OfType(Of Button).First(Function(b) b.Text.Contains("Cancel")).PerformClick()
                           Else
                               all.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                               all.OfType(Of Button).First(Function(b) b.Text.Contains("Open") OrElse b.Text.Contains("Save")).PerformClick()
                           End If
                       Finally
                           Threading.Monitor.Exit(lock)
                       End Try
                   End Sub)
    End Sub

    Private Function FieldOf(ByVal owner As Object, ByVal name As String) As Object
        Return owner.GetType.GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(owner)
    End Function

    ''' <summary>
    ''' Mono shows a file dialog in a form of its own, titled for opening or saving.
    ''' </summary>
    Public Function IsFileDialog(ByVal f As Form) As Boolean
        Return f.GetType.Name = "DialogForm" AndAlso (f.Text.Contains("Open") OrElse f.Text.Contains("Save"))
    End Function

    ''' <summary>
    ''' Raises a mouse press on a control as a click of that button would.
    ''' </summary>
    Public Sub Press(ByVal c As Control, ByVal button As MouseButtons, ByVal x As Integer, ByVal y As Integer)
        Cursor.Position = c.PointToScreen(New Point(x, y))
        Dim args As New MouseEventArgs(button, 1, x, y, 0)
        For Each handler As String In {"OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, New Object() {args})
        Next
    End Sub
End Module

''' <summary>
''' Runs the Debian programs the tests check against: pasmo, ffmpeg and 7z.
''' </summary>
Friend Module Programs
    Public Function Run(ByVal program As String, ByVal args As String) As String
        Dim info As New ProcessStartInfo(program, args)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        Using p As Process = Process.Start(info)
            Dim output As String = p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd()
            p.WaitForExit()
            Assert.True(p.ExitCode = 0, program & " " & args & " failed: " & output)
            Return output
        End Using
    End Function

    ''' <summary>
    ''' Assembles generated code with pasmo, once rmem, byte and word read defs, defb and defw, and
    ''' a label .name reads name: as pasmo writes it.
    ''' </summary>
    Public Sub Assemble(ByVal asm As String)
        asm = Text.RegularExpressions.Regex.Replace(asm, "^\.(\w+)", "$1:", Text.RegularExpressions.RegexOptions.Multiline)
        asm = Text.RegularExpressions.Regex.Replace(asm, "^rmem ", "defs ", Text.RegularExpressions.RegexOptions.Multiline)
        asm = Text.RegularExpressions.Regex.Replace(asm, "^byte ", "defb ", Text.RegularExpressions.RegexOptions.Multiline)
        asm = Text.RegularExpressions.Regex.Replace(asm, "^word ", "defw ", Text.RegularExpressions.RegexOptions.Multiline)
        Dim src As String = Path.GetTempFileName()
        File.WriteAllText(src, asm)
        Run("pasmo", """" & src & """ """ & src & ".bin""")
    End Sub

    Public Function TempFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "amsprite-test-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function
End Module
