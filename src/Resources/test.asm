; Sprite test program, run from &2600: sets screen mode *MODE* and the inks, plots every sprite in
; .spriteInfo once, side by side and wrapping down the screen, pen 0 left transparent, then waits
; for a key and returns.
org &2600
.testStart
ld a, *MODE*
call &BC0E ; SCR_SET_MODE
call setInks
ld hl, &C000
ld (testBandAddr), hl
xor a
ld (testColumn), a
ld (testBandHeight), a
ld ix, spriteInfo
.testNextSprite
ld a, (ix+0)
or a
jp z, testWaitKey ; a 0 byte ends the table
sub 2
ld (testSpriteWidth), a
ld b, a
ld a, (testColumn)
add a, b
cp 81
jr c, testFits
; no room left on this band: move down by the tallest sprite on it
ld de, (testBandAddr)
ld a, (testBandHeight)
or a
jr z, testBandDone
ld b, a
.testBandDown
call testNextLine
djnz testBandDown
.testBandDone
ld (testBandAddr), de
xor a
ld (testColumn), a
ld (testBandHeight), a
.testFits
ld hl, (testBandAddr)
ld a, (testColumn)
ld e, a
ld d, 0
add hl, de
ex de, hl ; DE = screen address of the sprite's top left byte
ld a, (testSpriteWidth)
ld b, a
ld a, (testColumn)
add a, b
ld (testColumn), a
ld a, (ix+1)
sub 2
ld c, a ; C = rows left
ld a, (testBandHeight)
cp c
jr nc, testKeepHeight
ld a, c
ld (testBandHeight), a
.testKeepHeight
ld l, (ix+2)
ld h, (ix+3) ; HL = sprite data
.testPlotRow
ld a, c
or a
jr z, testSpriteDone
ld a, (testSpriteWidth)
or a
jr z, testSpriteDone
push de
ld b, a
.testPlotByte
push bc
ld c, (hl) ; sprite byte
if *MODE* - 2
push hl
ld hl, maskLookupTable
ld b, 0
add hl, bc
ld a, (de)
and (hl) ; keep the screen where the sprite has pen 0
or c
pop hl
else
ld a, (de)
or c
endif
ld (de), a
pop bc
inc hl
inc de
djnz testPlotByte
pop de
call testNextLine
dec c
jr testPlotRow
.testSpriteDone
ld bc, 4
add ix, bc
jp testNextSprite
.testWaitKey
call &BB18 ; KM_WAIT_KEY
ret

; DE moves one pixel row down the screen
.testNextLine
ld a, d
add a, 8
ld d, a
ret nc
ld a, e
add a, &50
ld e, a
ld a, d
adc a, &C0
ld d, a
ret

.testBandAddr
defw &C000
.testColumn
defb 0
.testBandHeight
defb 0
.testSpriteWidth
defb 0

*SPRITEDATA*
