''' <summary>
''' The Test Program: the template with the sprite table and the sprites, assembled as it is given.
''' </summary>
Public Class AssemblyTests

    ''' <summary>
    ''' Two 16*4 sprites named hero and enemy, each with pixel (1,1) set to pen 1, in the given
    ''' mode.
    ''' </summary>
    Private Function twoSprites(ByVal mode As EMode) As SpriteSet
        Dim project As New SpriteSet With {.Mode = mode}
        For Each name As String In {"hero", "enemy"}
            Dim spr As New Sprite(16, 4) With {.Name = name}
            spr.SetPixel(1, 1, 1)
            project.ImageList.Add(spr)
        Next
        Return project
    End Function

    <Fact>
    Public Sub TestProgramFillsTheTemplateAndAssemblesInMode0()
        Dim asm As String = twoSprites(EMode.Mode0).GenerateAssembly(SpriteSet.EAssemblyType.TestProg)
        Assert.Contains("org &2600", asm)
        Assert.Matches("ld a, 0\r?\ncall &BC0E", asm)
        ' The table lists each sprite as two bytes and then its label, in list order, and ends
        ' with a zero byte. In mode 0 both sprites give 10 and 6.
        Assert.Contains("SPRITE_CNT equ 2" & vbNewLine & ".spriteInfo" & vbNewLine & "defb 10" & vbNewLine & "defb 6" & vbNewLine & "defw hero" & vbNewLine & _
                        "defb 10" & vbNewLine & "defb 6" & vbNewLine & "defw enemy" & vbNewLine & "defb 0", asm)
        Assert.Contains(".maskLookupTable", asm)
        ' No template placeholder is left unreplaced.
        Assert.DoesNotContain("*MODE*", asm)
        Assert.DoesNotContain("*SPRITEDATA*", asm)
        ' Assemble rewrites the text into pasmo's syntax and fails the test if pasmo rejects it.
        Assemble(asm)
    End Sub

    <Fact>
    Public Sub TestProgramAssemblesInMode2WithoutAMaskTable()
        Dim asm As String = twoSprites(EMode.Mode2Spectrum).GenerateAssembly(SpriteSet.EAssemblyType.TestProg)
        Assert.DoesNotContain(".maskLookupTable", asm)
        ' In mode 2 the same sprites give 4 and 6.
        Assert.Contains("defb 4" & vbNewLine & "defb 6" & vbNewLine & "defw hero", asm)
        Assemble(asm)
    End Sub

    <Fact>
    Public Sub RepeatedSpriteNamesGiveTheMessageInstead()
        Dim project As SpriteSet = twoSprites(EMode.Mode1)
        ' Both sprites are now called hero, so the generator returns the message text instead of
        ' assembly.
        project.ImageList(1).Name = "hero"
        Assert.Equal("Sprites must all have unique names to generate a test program.", project.GenerateAssembly(SpriteSet.EAssemblyType.TestProg))
    End Sub
End Class
