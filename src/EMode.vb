''' <summary>
''' The screen mode; its value is the CPC's own mode number.
''' </summary>
Public Enum EMode
    Mode0 = 0
    Mode1 = 1
    Mode2Spectrum = 2
End Enum
