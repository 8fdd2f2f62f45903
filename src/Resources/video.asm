; Video player: sets the inks, then plays .frame1, .frame2 ... in a loop, waiting *FRAMEWAIT*
; units after each, until a key is pressed. Each frame stores the next frame's address into
; nextFrameAddr and may call timeDelay.
org &1000
.videoStart
call setInks
.videoLoop
ld hl, (nextFrameAddr)
call videoCallHL
ld de, *FRAMEWAIT*
call timeDelay
call &BB09 ; KM_READ_CHAR: carry set when a key was pressed
jr nc, videoLoop
ret

.videoCallHL
jp (hl)

; waits DE units of about a millisecond each; none when DE is 0 or negative
.timeDelay
bit 7, d
ret nz
.timeDelayUnit
ld a, d
or e
ret z
ld b, 250
.timeDelayInner
djnz timeDelayInner
dec de
jr timeDelayUnit

.nextFrameAddr
defw frame1

*INKS*
