''' <summary>
''' A clip made by ffmpeg, compiled through Compile Video's own open and Generate Assembly.
''' </summary>
Public Class VideoTests

    <Fact>
    Public Sub CompilesAClipToFramesAndAPlayerThatAssembles()
        Dim clip As String = Path.Combine(TempFolder(), "clip.mkv")
        Run("ffmpeg", "-v error -f lavfi -i testsrc=size=64x48:rate=25 -frames:v 6 """ & clip & """")

        Using frm As New VideoFrm(New SpriteSet)
            AnswerFile(clip)
            Answer(Of VideoParamsFrm)(Sub(d)
                                          Assert.Equal("5", d.txtEndFrame.Text)
                                          d.txtWidth.Text = "16"
                                          d.txtHeight.Text = "8"
                                          d.txtFrameSkip.Value = 2
                                          d.btnOK.PerformClick()
                                      End Sub)
            frm.Show()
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
        End Using
    End Sub
End Class
