''' <summary>
''' A clip made by ffmpeg, compiled through Compile Video's own open and Generate Assembly.
''' </summary>
Public Class VideoTests

    <Fact>
    Public Sub CompilesAClipToFramesAndAPlayerThatAssembles()
        Dim clip As String = Path.Combine(TempFolder(), "clip.mkv")
        Run("ffmpeg", "-v error -f lavfi -i testsrc=size=64x48:rate=25 -frames:v 6 """ & clip & """")

        Using frm As New VideoFrm(New SpriteSet)
            ' with the opening cancelled there is nothing to generate, and nothing is asked
            AnswerFile(Nothing)
            frm.Show()
            Dim unasked As Timer = AnswerInput("2,10")
            frm.btnAssembly.PerformClick()
            Assert.True(unasked.Enabled)
            unasked.Stop()

            AnswerFile(clip)
            Answer(Of VideoParamsFrm)(Sub(d)
                                          Assert.Equal("5", d.txtEndFrame.Text)
                                          d.txtWidth.Text = "16"
                                          d.txtHeight.Text = "8"
                                          d.txtFrameSkip.Value = 2
                                          d.btnOK.PerformClick()
                                      End Sub)
            frm.btnOpen.PerformClick()
            Assert.True(frm.Timer1.Enabled)

            Dim asm As String = Nothing
            AnswerInput("2,10")
            Answer(Of binaryFrm)(Sub(d)
                                     asm = d.txtAssembly.Text
                                     d.Close()
                                 End Sub)
            frm.btnAssembly.PerformClick()

            ' frames 0, 2 and 4 are kept, each linked to the next and the last back to the first
            Assert.Contains(".frame3", asm)
            Assert.DoesNotContain(".frame4", asm)
            Assert.Contains("ld hl, frame2", asm)
            Assert.Contains("ld hl, frame1", asm)
            Assert.Contains(".setInks", asm)
            Assert.DoesNotContain("*FRAMEWAIT*", asm)
            Assert.DoesNotContain("*INKS*", asm)
            Assert.Matches("ld de, \d+\r?\ncall timeDelay", asm)
            ' the first frame writes every byte of its 8 rows, starting 10 rows and 2 bytes in
            Assert.Contains("ld (&D052), a", asm)
            Assemble(asm)

            ' a location that is no number, or puts the frames below row 199, generates nothing
            For Each location As String In {"x,y", "2,193", "2,-1"}
                AnswerInput(location)
                frm.btnAssembly.PerformClick()
                Assert.True(frm.Timer1.Enabled)
            Next

            ' a reload that fails part way, at an end frame the clip does not have, keeps the
            ' three frames shown
            AnswerFile(clip)
            Answer(Of VideoParamsFrm)(Sub(d)
                                          d.txtStartFrame.Text = "5"
                                          d.txtEndFrame.Text = "9"
                                          d.btnOK.PerformClick()
                                      End Sub)
            Dim said As List(Of String) = AnswerMessage(DialogResult.OK)
            frm.btnOpen.PerformClick()
            Assert.StartsWith("Error loading video", said.Single)
            For tick As Integer = 1 To 3
                GetType(Timer).GetMethod("OnTick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.Timer1, New Object() {EventArgs.Empty})
                Assert.EndsWith("/3", frm.lblFrame.Text)
            Next
        End Using
    End Sub
End Class
