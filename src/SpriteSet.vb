Option Compare Text

Imports System.Xml.Serialization
Imports System.Xml
Imports System.IO
Imports System.Text
Imports System.Reflection

''' <summary>
''' Container for a number of sprites
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class SpriteSet

    ''' <summary>
    ''' The list containing all the sprites, images and levels in this project
    ''' </summary>
    ''' <remarks></remarks>
    Private _ImageList As New List(Of AmstradGraphic)

    ''' <summary>
    ''' List of all the levels
    ''' </summary>
    ''' <remarks></remarks>
    Private _levelList As New List(Of GameLevel)

    ''' <summary>
    ''' The SFX and music
    ''' </summary>
    ''' <remarks></remarks>
    Private _sound As New SoundSet

    ''' <summary>
    ''' The hardware mode
    ''' </summary>
    ''' <remarks></remarks>
    Public Mode As EMode = EMode.Mode0

    ''' <summary>
    ''' The filename that the project has been given
    ''' </summary>
    ''' <remarks></remarks>
    Public Filename As String = Nothing

    ''' <summary>
    ''' The snapshot is taken here so a new, empty project starts with no unsaved changes.
    ''' </summary>
    Public Sub New()
        SetVersionCheckpoint()
    End Sub

#Region " keep tabs on what has changed "
    ' These values are used to keep track of any changes that have taken place
    ' They are not a genuine record of changes
    ''' <summary>
    ''' Watch for changes in the image list
    ''' </summary>
    ''' <remarks></remarks>
    Private _trackedImageListVersion As Integer = -1

    ''' <summary>
    ''' Watch for changes in the level list
    ''' </summary>
    ''' <remarks></remarks>
    Private _trackedLevelListVersion As Integer = -1


    ''' <summary>
    ''' Watch for changes in each of the objects
    ''' </summary>
    ''' <remarks></remarks>
    Private _trackedObjectVersions As New List(Of Long)

    ''' <summary>
    ''' This compares the current state with the last SetVersionCheckpoint: first each list's
    ''' internal version, which moves on every Add, Insert, Remove or item set, then each item's own
    ''' Version.
    ''' </summary>
    Public ReadOnly Property HasUnsavedChanges() As Boolean
        Get
            ' if either the list or the levels list has changed, return true
            If _trackedImageListVersion <> imageListVersion OrElse _
                _trackedLevelListVersion <> levelListVersion Then Return True

            ' otherwise, have any images changed?
            Dim idx As Integer = 0
            ' If the lists are unchanged, the snapshot holds one entry per image and then one per
            ' level. The Catch turns any mismatch into True.
            Try

                ' NOTE relies on the image list not having changed since the last checkpoint
                ' is which case it's bound to return true, if it's not then this won't crash....
                For Each img As AmstradGraphic In _ImageList
                    ' Images take snapshot slots 0 to n-1 and levels follow from slot n. This must
                    ' match the append order in SetVersionCheckpoint.
                    If img.Version <> _trackedObjectVersions(idx) Then Return True
                    idx += 1
                Next

                ' equally with the levels
                For Each lev As GameLevel In _levelList
                    If lev.Version <> _trackedObjectVersions(idx) Then Return True
                    idx += 1
                Next

            Catch ex As Exception

                ' if either of these conditions happen, then the safest answer by far is to return true
                Return True

            End Try


            ' if the object versions are unchanged, then we can assume that nothing has been modified
            Return False

        End Get
    End Property

    Public Sub SetVersionCheckpoint()
        ' indicates that (as far as we know), the project has been saved and so any other modifications from this point onwards should be detected

        ' take a snapshot of the list versions
        _trackedImageListVersion = imageListVersion
        _trackedLevelListVersion = levelListVersion

        ' and a list of the AmstradGraphic objects' individual versions
        _trackedObjectVersions.Clear()

        ' Images go in first, then levels. HasUnsavedChanges reads the slots back in this same
        ' order.
        For Each img As AmstradGraphic In _ImageList
            _trackedObjectVersions.Add(img.Version)
        Next
        For Each lev As GameLevel In _levelList
            _trackedObjectVersions.Add(lev.Version)
        Next

    End Sub


    ''' <summary>
    ''' Retrieve the hidden _version of the image .. I hope this doesn't change in subsequent versions of .net
    ''' It didn't appear to change between 2 and 3.5
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property imageListVersion() As Integer
        Get
            ' This reads List(Of T)'s private "_version" field by reflection. If the runtime's
            ' list has no such field, GetField returns Nothing and the call below it throws.
            Return CType(_ImageList.GetType.GetField("_version", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(_ImageList), Integer)
        End Get
    End Property

    ''' <summary>
    ''' Retrieve the hidden _version of the level list
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property levelListVersion() As Integer
        Get
            Return CType(_levelList.GetType.GetField("_version", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(_levelList), Integer)
        End Get
    End Property

#End Region

#Region " pallet related stuff"
    ''' <summary>
    ''' The palette of colours available to the Amstrad
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Palette() As Color = populatePalette()

    ''' <summary>
    ''' A Plus colour is a 12-bit &amp;HGRB value: green in bits 8-11, red in 4-7, blue in 0-3. Each
    ''' 4-bit level 0-15 is scaled by 17 to 0-255, e.g. &amp;H0F5 gives R=255, G=0, B=85. Bits above
    ''' &amp;HFFF are ignored.
    ''' </summary>
    Public Shared Function PlusColourToColour(ByVal aPlusColour As UInt16) As System.Drawing.Color
        Dim r As Integer = CInt(((aPlusColour And &HF0) / &H10) * 17)
        Dim g As Integer = CInt(((aPlusColour And &HF00) / &H100) * 17)
        Dim b As Integer = CInt(((aPlusColour And &HF)) * 17)
        Return Color.FromArgb(r, g, b)
    End Function

    ''' <summary>
    ''' Integer division by 17 truncates, so only channel values that are multiples of 17 round-trip
    ''' exactly; 254 becomes 14, not 15. Example: R=255, G=0, B=85 gives &amp;HF0 + 0 + 5 =
    ''' &amp;H0F5.
    ''' </summary>
    Public Shared Function ColourToPlusColour(ByVal aColour As System.Drawing.Color) As UInt16

        Dim r As Integer = (aColour.R \ 17) * &H10
        Dim g As Integer = (aColour.G \ 17) * &H100
        Dim b As Integer = aColour.B \ 17
        Return CUShort(r + g + b)
    End Function

    ''' <summary>
    ''' This returns the live list, so edits made through it change the list version that
    ''' HasUnsavedChanges watches.
    ''' </summary>
    Public ReadOnly Property LevelList() As List(Of GameLevel)
        Get
            Return _levelList
        End Get
    End Property
    ''' <summary>
    ''' List of special gfx 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ImageList() As List(Of AmstradGraphic)
        Get
            Return _ImageList
        End Get
    End Property

    ''' <summary>
    ''' The sound accompanying the images
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Sound() As SoundSet
        Get
            Return _sound
        End Get
        Set(ByVal value As SoundSet)
            _sound = value
        End Set
    End Property

    ''' <summary>
    ''' Return the sprite associated with the given level ID
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public ReadOnly Property SpriteByLevelID(ByVal aLevelID As Integer) As Sprite
        Get
            ' The first Sprite with a matching LevelTileID wins and later duplicates are ignored.
            ' Nothing is returned when none match, and generateLevels writes 0 for that tile.
            For Each gfx As AmstradGraphic In ImageList
                If TypeOf gfx Is Sprite AndAlso DirectCast(gfx, Sprite).LevelTileID = aLevelID Then
                    Return DirectCast(gfx, Sprite)
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public Sub addCopy(ByVal aSprite As AmstradGraphic)
        ' create a duplicate sprite
        Dim newSprite As AmstradGraphic = aSprite.MakeCopy
        Dim originalIndex As Integer = ImageList.IndexOf(aSprite)
        ' The copy goes straight after the original. If aSprite is not in the list, IndexOf
        ' returns -1 and the copy goes to index 0.
        ImageList.Insert(originalIndex + 1, newSprite)
    End Sub

    ''' <summary>
    ''' Return a bitmap that can be modified and saved
    ''' And will display correctly across the full screen resolution
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeBlankGIF(ByVal width As Integer, ByVal height As Integer) As Bitmap
        Dim tmpBMP As New Bitmap(width, height, Imaging.PixelFormat.Format8bppIndexed)
        Dim col16bmp As New Bitmap(1, 1, Imaging.PixelFormat.Format4bppIndexed)

        ' ColorPalette has no public constructor, so one is taken from a 1x1 4bpp bitmap, which
        ' gives 16 entries, one per ink. The Palette getter returns a copy, so the edited palette
        ' must be assigned back.
        Dim pal As Imaging.ColorPalette = col16bmp.Palette
        For co As Integer = 0 To 15
            pal.Entries(co) = Palette(Inks(co))
        Next
        col16bmp.Dispose()
        tmpBMP.Palette = pal
        Return tmpBMP
    End Function

    ''' <summary>
    ''' Initialise the pallet
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Function populatePalette() As Color()
        ' There are 27 colours, each channel being 0, 102 or 255 (levels 0, 1, 2). The index is
        ' 9*green + 3*red + blue level, e.g. 16 = 9*1 + 3*2 + 1 gives (255,102,102).
        Dim PaletteInternal(26) As Color
        PaletteInternal(0) = Color.Black
        PaletteInternal(1) = Color.FromArgb(0, 0, 102)
        PaletteInternal(2) = Color.FromArgb(0, 0, 255)
        PaletteInternal(3) = Color.FromArgb(102, 0, 0)
        PaletteInternal(4) = Color.FromArgb(102, 0, 102)
        PaletteInternal(5) = Color.FromArgb(102, 0, 255)
        PaletteInternal(6) = Color.FromArgb(255, 0, 0)
        PaletteInternal(7) = Color.FromArgb(255, 0, 102)
        PaletteInternal(8) = Color.FromArgb(255, 0, 255)
        PaletteInternal(9) = Color.FromArgb(0, 102, 0)
        PaletteInternal(10) = Color.FromArgb(0, 102, 102)
        PaletteInternal(11) = Color.FromArgb(0, 102, 255)
        PaletteInternal(12) = Color.FromArgb(102, 102, 0)
        PaletteInternal(13) = Color.FromArgb(102, 102, 102)
        PaletteInternal(14) = Color.FromArgb(102, 102, 255)
        PaletteInternal(15) = Color.FromArgb(255, 102, 0)
        PaletteInternal(16) = Color.FromArgb(255, 102, 102)
        PaletteInternal(17) = Color.FromArgb(255, 102, 255)
        PaletteInternal(18) = Color.FromArgb(0, 255, 0)
        PaletteInternal(19) = Color.FromArgb(0, 255, 102)
        PaletteInternal(20) = Color.FromArgb(0, 255, 255)
        PaletteInternal(21) = Color.FromArgb(102, 255, 0)
        PaletteInternal(22) = Color.FromArgb(102, 255, 102)
        PaletteInternal(23) = Color.FromArgb(102, 255, 255)
        PaletteInternal(24) = Color.FromArgb(255, 255, 0)
        PaletteInternal(25) = Color.FromArgb(255, 255, 102)
        PaletteInternal(26) = Color.FromArgb(255, 255, 255)
        Return PaletteInternal

    End Function

    ''' <summary>
    ''' Mapping between INKS() index and Palette color
    ''' </summary>
    ''' <remarks></remarks>
    Public Inks() As Byte = New Byte() {1, 24, 20, 6, 26, 0, 2, 8, 10, 12, 14, 16, 18, 22, 13, 9}


    ''' <summary>
    ''' Entries are pen 0 to 15 in the &amp;HGRB format read by PlusColourToColour, e.g. &amp;HFFF
    ''' is white. GenerateInkPlusAssembly emits only pens 1 to 15.
    ''' </summary>
    Public PlusInks() As UInt16 = New UInt16() {&HFF, 0, &H444, &HF0, &H7F0, &HDF0, &HFA0, &HF50, &HF02, &HF09, &HF0F, &HA0F, &H20F, &H5F, &HAF, &HFFF}

#End Region

    Public Enum EAssemblyType
        Sprites = 1
        LoadingScreens = 2
        TestProg = 3
        Levels = 4
        SpritesPlus = 5
    End Enum

    ''' <summary>
    ''' Create a string of assembly code for the game's output
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GenerateAssembly(ByVal assemblyType As EAssemblyType) As String
        Dim sb As New StringBuilder


        ' TestProg and Levels build their own output; every other type shares the ink header and
        ' image loop below. generateTestProg calls back into this method with Sprites.
        If assemblyType = EAssemblyType.TestProg Then
            generateTestProg(sb)
        ElseIf assemblyType = EAssemblyType.Levels Then
            generateLevels(sb)
        Else
            ' Plus sprites get a defw colour table with no org. The other types get org &4000
            ' followed by the .setInks routine.
            If assemblyType = EAssemblyType.SpritesPlus Then
                ' need to consider 2 subsections of Plus ink sprites - the ink commands and palette defs, and the sprite data itself
                ' but we're starting with inks first

                sb.Append(GenerateInkPlusAssembly)
            Else
                ' regular inks
                sb.Append("org &4000" & vbNewLine & GenerateInkAssembly())
            End If

            ' The org comes after the ink routine, so the routine stays at &4000 and the screen
            ' bytes assemble from &C000.
            If assemblyType = EAssemblyType.LoadingScreens Then
                ' add a start of screen memory thing
                sb.Append(vbNewLine & "org &c000 ; start of screen memory" & vbNewLine)
            End If

            For Each gfx As AmstradGraphic In ImageList
                Dim shouldGenerate As Boolean = False

                ' choose whether or not to generate the assembly for this image
                If assemblyType = EAssemblyType.Sprites AndAlso TypeOf gfx Is Sprite Then
                    ' maybe in the future we could allow sprites constrained to one level define their own palette,
                    ' but in this version, we're forcing global palettes only
                    shouldGenerate = True
                ElseIf assemblyType = EAssemblyType.LoadingScreens AndAlso TypeOf gfx Is LoadingScreen Then
                    shouldGenerate = True
                ElseIf assemblyType = EAssemblyType.SpritesPlus AndAlso TypeOf gfx Is PlusSprite Then
                    shouldGenerate = True
                End If

                ' Only a horizontal mirror is emitted when both mirror flags are set. With
                ' PlusSprite's MakeCopy, "ship" becomes "ship(COPY)" and the label here becomes
                ' "shipMirror", so it does not clash with the original.
                If shouldGenerate Then
                    sb.Append(gfx.GetAssembly(Mode))

                    ' spawn any mirror uages
                    ' NOTE this code is utterly crap
                    If gfx.GenerateHorizontalMirror OrElse gfx.GenerateVerticalMirror Then
                        ' create a copy of the sprite and flip it
                        Dim mirroredGfx As AmstradGraphic = gfx.MakeCopy
                        mirroredGfx.Name = mirroredGfx.Name.Replace("(COPY)", "Mirror")
                        If gfx.GenerateHorizontalMirror Then
                            mirroredGfx.FlipHorizontal()
                        Else
                            mirroredGfx.FlipVertical()
                        End If
                        sb.Append(mirroredGfx.GetAssembly(Mode))
                    End If
                End If
            Next
            ' Plus sprites appear twice: unpacked in the loop above and packed two pixels per byte
            ' with a CMP label suffix. PlusSprite.GetAssembly does not read its mode argument.
            If assemblyType = EAssemblyType.SpritesPlus Then
                sb.Append(vbNewLine & vbNewLine & "; COMPRESSED SPRITES" & vbNewLine & vbNewLine)
                For Each gfx As AmstradGraphic In ImageList
                    If TypeOf gfx Is PlusSprite Then
                        sb.Append(gfx.GetAssembly(EMode.Mode0, True))

                        ' spawn any mirror uages
                        ' NOTE this code is utterly crap
                        If gfx.GenerateHorizontalMirror OrElse gfx.GenerateVerticalMirror Then
                            ' create a copy of the sprite and flip it
                            Dim mirroredGfx As AmstradGraphic = gfx.MakeCopy
                            mirroredGfx.Name = mirroredGfx.Name.Replace("(COPY)", "Mirror")
                            If gfx.GenerateHorizontalMirror Then
                                mirroredGfx.FlipHorizontal()
                            Else
                                mirroredGfx.FlipVertical()
                            End If
                            sb.Append(mirroredGfx.GetAssembly(Mode, True))
                        End If
                    End If
                Next

            End If
            ' The mask table is written only for plain sprites, after all the sprite data.
            If assemblyType = EAssemblyType.Sprites Then generateMaskTable(sb)


        End If

        Return sb.ToString
    End Function

    ''' <summary>
    ''' One SCR_SET_INK call is emitted per pen, 0 to 15 in Inks order. B and C are the pen's two
    ''' alternating colours, so giving both the same value keeps it steady.
    ''' </summary>
    Public Function GenerateInkAssembly() As String
        Dim sb As New StringBuilder
        sb.Append(".setInks" & vbNewLine)
        Dim colourcount As Integer = 0
        For Each ink As Byte In Inks
            sb.Append("ld a, " & colourcount.ToString & "; pen number" & vbNewLine)
            sb.Append("ld b, " & ink.ToString & " ; palette colour" & vbNewLine)
            sb.Append("ld c, " & ink.ToString & " ; dont flash" & vbNewLine)
            sb.Append("call &BC32 ; SCR_SET_INK " & vbNewLine)
            colourcount += 1
        Next
        sb.Append("ret" & vbNewLine)
        Return sb.ToString
    End Function

    Public Function GenerateInkPlusAssembly() As String
        Dim sb As New StringBuilder
        sb.Append(".sprite_colours" & vbNewLine)
        Dim colourcount As Integer = 1
        ' Pen 0 is left out, so the table is 15 words for pens 1 to 15.
        For colourcount = 1 To 15
            sb.Append("defw &" & PlusInks(colourcount).ToString("X4") & vbTab & ";; colour for sprite pen " & colourcount.ToString & vbNewLine)
        Next
        sb.Append(vbNewLine)
        Return sb.ToString
    End Function


    ''' <summary>
    ''' main sub that controls the creation of the test program (so that we have an individual method for each type of asm)
    ''' </summary>
    ''' <param name="sb"></param>
    ''' <remarks></remarks>
    Private Sub generateTestProg(ByVal sb As StringBuilder)
        ' the test program contains all the sprites at their original size and shape, in their natural colours
        ' it therefore tests transparency, plotting and collision

        ' given that there's only one test program, we'll generate a new section specifically
        ' in the one we actually want to use for
        ' we've constructed this carefully so that the lookup table needs to be at &3000
        ' and the 2k of ram usage (the fun fair gaff) needs to be at &6000
        ' and the main program will start at &2600
        ' interrupts store into space from &2000, and don't use the stack, but ram usage should be 2.5k away from the stack
        ' luckily there's a .5k gap at &2000 before the masks
        ' but we can't forget that the exe-ed gfx need to go at &6000!!

        ' generate the sprite lookup table
        ' generate asm
        ' import from the template
        ' append and return

        Dim spriteCount As Integer
        ' The SortedList is keyed by name, so a repeated name overwrites its entry and leaves
        ' Count below spriteCount. The default string comparer treats names differing only in case
        ' as distinct.
        Dim sprites As New SortedList(Of String, String)
        spriteCount = 0


        For Each gfx As AmstradGraphic In ImageList
            If TypeOf gfx Is Sprite Then
                sprites(gfx.Name) = "blah"
                spriteCount += 1
            End If
        Next
        ' When names repeat, the returned text is this message instead of assembly.
        If sprites.Count <> spriteCount Then
            sb.Append("Sprites must all have unique names to generate a test program.")
            Exit Sub
        End If
        ' load the template
        Dim template As String = My.Resources.test_asm

        ' generate the sprite lookup table
        Dim lookupTable As String = "SPRITE_CNT equ " & spriteCount.ToString & vbNewLine & ".spriteInfo" & vbNewLine

        For Each gfx As AmstradGraphic In ImageList
            If TypeOf gfx Is Sprite Then
                ' Each entry is 4 bytes: width in bytes plus 2, height plus 2, then the label
                ' address. Pixels per byte are 2 in mode 0, 4 in mode 1 and 8 otherwise, e.g. 16
                ' pixels in mode 0 gives 8 + 2 = 10.
                lookupTable &= "defb " & (gfx.Width \ (If(Mode = EMode.Mode1, 4, If(Mode = EMode.Mode0, 2, 8))) + 2).ToString & vbNewLine
                lookupTable &= "defb " & (gfx.Height + 2).ToString & vbNewLine
                lookupTable &= "defw " & gfx.Name & vbNewLine
            End If
        Next
        ' A zero byte marks the end of the lookup table.
        lookupTable &= "defb 0" & vbNewLine
        ' The sprite data includes its own org &4000, the ink routine and the mask table. *MODE*
        ' receives the enum's integer value.
        template = template.Replace("*SPRITEDATA*", lookupTable & GenerateAssembly(EAssemblyType.Sprites))
        template = template.Replace("*MODE*", CInt(Mode).ToString)
        sb.Append(template)
    End Sub

    Private Sub generateLevels(ByVal sb As StringBuilder)
        ' generate a list of the maximum tile ID 
        sb.Append(".tileSprites" & vbNewLine)
        Dim maxtid As Byte = 0 'will never populate with a value lower than 0 :-)
        For Each lev As GameLevel In Me.LevelList
            maxtid = Math.Max(maxtid, lev.MaxTile)
        Next
        ' There is one word per tile ID from 0 to the highest used, e.g. MaxTile 3 gives 4
        ' entries. With no levels, only tile 0 is written.
        For t As Integer = 0 To maxtid
            Dim s As Sprite = Me.SpriteByLevelID(t)
            Dim spritename As String = "0"
            If s IsNot Nothing Then spritename = s.Name
            sb.Append("defw " & spritename & vbNewLine)
        Next

        ' generate the levels themselves
        For Each lev As GameLevel In LevelList
            ' start with a name and empty line
            sb.Append(vbNewLine & "." & lev.Name & vbNewLine)

            ' next we need to add a list of bytes representing tile ids for each level
            For y As Integer = 0 To lev.Height - 1
                ' Each level row becomes one defb line of Width hex tile IDs, written top row
                ' first.
                Dim byteList As New List(Of String)
                For x As Integer = 0 To lev.Width - 1
                    byteList.Add("&" & lev.GetTile(x, y).ToString("X2"))
                Next
                sb.Append("defb " & Join(byteList.ToArray, ",") & vbNewLine)
            Next
        Next

    End Sub


    ''' <summary>
    ''' create the lookup table of masks for each screen byte
    ''' </summary>
    ''' <param name="sb"></param>
    ''' <remarks></remarks>
    Private Sub generateMaskTable(ByVal sb As StringBuilder)
        If Mode <> EMode.Mode2Spectrum Then
            sb.Append(vbNewLine & ".maskLookupTable ; lookup table for masks, by byte. AND with screen data, then OR with pixel data.")
            Dim values As New List(Of String)

            ' There is one mask per possible screen byte. A pixel with a non-zero pen clears its
            ' mask bits, and pen 0 keeps the screen pixel. In mode 0, &80 gives &55 and 0 gives
            ' &FF. Output is 8 lines of 32 bytes. Mode2Spectrum gets no table.
            For x As Integer = 0 To 255
                Dim maskByte As Integer = &HFF
                If Mode = EMode.Mode0 Then
                    If (x And &HAA) > 0 Then maskByte -= &HAA
                    If (x And &H55) > 0 Then maskByte -= &H55
                ElseIf Mode = EMode.Mode1 Then
                    If (x And &H88) > 0 Then maskByte -= &H88
                    If (x And &H44) > 0 Then maskByte -= &H44
                    If (x And &H22) > 0 Then maskByte -= &H22
                    If (x And &H11) > 0 Then maskByte -= &H11
                End If
                values.Add("&" & maskByte.ToString("X2"))
                If (x + 1) Mod 32 = 0 Then
                    sb.Append(vbNewLine & "defb " & Join(values.ToArray, ","))
                    values = New List(Of String)
                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Return a selection of pixels representing aScreenByte in the current MODE
    ''' </summary>
    ''' <param name="aScreenByte"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PixelsFromScreenByte(ByVal aScreenByte As Byte) As Color()
        ' Any mode other than the three handled returns an empty array.
        Dim values As New List(Of Color)
        If Mode = EMode.Mode0 Then
            ' 4444 4444
            ' 0 1 2 3 4 5 6 7
            Dim nib1 As Byte = (aScreenByte And &H80) / &H80
            ' In mode 0 the left pixel's pen bits 0-3 come from byte bits 7, 3, 5 and 1, and the
            ' right pixel's from bits 6, 2, 4 and 0. For example, &80 gives pens 1 and 0. The
            ' masked divisions are always exact, so the Double to Byte conversion never rounds.
            nib1 = nib1 + ((aScreenByte And &H8) / 4)
            nib1 = nib1 + ((aScreenByte And &H20) / 8)
            nib1 = nib1 + ((aScreenByte And &H2) * 4)

            Dim nib2 As Byte = (aScreenByte And &H40) / &H40
            nib2 = nib2 + ((aScreenByte And &H4) / 2)
            nib2 = nib2 + ((aScreenByte And &H10) / 4)
            nib2 = nib2 + ((aScreenByte And &H1) * 8)
            values.Add(Palette(Inks(nib1)))
            values.Add(Palette(Inks(nib2)))
        ElseIf Mode = EMode.Mode1 Then
            ' 4332 2211
            ' 0 1 2 3 4 5 6 7
            Dim nib1 As Byte = (aScreenByte And &H80) / &H80
            ' In mode 1, pixel n takes its pen low bit from bit 7-n and its high bit from bit 3-n,
            ' e.g. &88 sets pixel 0 to pen 3.
            nib1 = nib1 + ((aScreenByte And &H8) / 4)
            Dim nib2 As Byte = (aScreenByte And &H40) / &H40
            nib2 = nib2 + ((aScreenByte And &H4) / 2)
            Dim nib3 As Byte = (aScreenByte And &H20) / &H20
            nib3 = nib3 + ((aScreenByte And &H2))
            Dim nib4 As Byte = (aScreenByte And &H10) / &H10
            nib4 = nib4 + ((aScreenByte And &H1) * 2)
            values.Add(Palette(Inks(nib1)))
            values.Add(Palette(Inks(nib2)))
            values.Add(Palette(Inks(nib3)))
            values.Add(Palette(Inks(nib4)))
        ElseIf Mode = EMode.Mode2Spectrum Then
            ' In this mode bit 7 is the leftmost pixel and each bit selects pen 0 or 1.
            For bitCount As Integer = 7 To 0 Step -1
                Dim bit As Integer = 2 ^ bitCount
                Dim bitValue As Double = (aScreenByte And bit) / bit
                values.Add(Palette(Inks(bitValue)))
            Next
        End If
        Return values.ToArray
    End Function


    Public Shared Function FromXML(ByVal someXML As String) As SpriteSet
        ' The extra types must name every derived class stored in the lists, and this set must
        ' match toXML's.
        Dim s As XmlSerializer = New XmlSerializer(GetType(SpriteSet), _
            New System.Type() {GetType(PlusSprite), GetType(AmstradGraphic), GetType(Sprite), GetType(LoadingScreen), GetType(AYSFX), _
                               GetType(AYMusic), GetType(AYMusicLine.ChannelSound)})
        ' NOTE if save fails after adding something new (arrows in sprite and/or level editor), maybe the new thing needs to be added to Map?
        ' also there's a problem with changing the spec later on.....

        Dim stringReader As New StringReader(someXML)
        Dim xmlReader As XmlReader = System.Xml.XmlReader.Create(stringReader)
        ' The constructor takes its checkpoint before the serializer adds the loaded items, so the
        ' result reports unsaved changes until SetVersionCheckpoint is called again.
        Return CType(s.Deserialize(xmlReader), SpriteSet)
    End Function

    Public Function toXML() As String
        Dim s As XmlSerializer = New XmlSerializer(GetType(SpriteSet), _
            New System.Type() {GetType(PlusSprite), GetType(AmstradGraphic), GetType(Sprite), GetType(LoadingScreen), GetType(AYMusicLine.ChannelSound), _
                               GetType(AYMusic), GetType(AYSFX)})
        ' NOTE if save fails after adding something new (arrows in sprite and/or level editor), maybe the new thing needs to be added to Map?
        ' also there's a problem with changing the spec later on.....

        Dim sb As New System.Text.StringBuilder()
        ' Writing into a StringBuilder makes the XML declaration say utf-16.
        Dim xmlWriter As XmlWriter = System.Xml.XmlWriter.Create(sb)
        s.Serialize(xmlWriter, Me)
        Return sb.ToString
    End Function

End Class
