' Named colours as unsigned 32-bit ARGB values; the top byte is alpha, FF meaning opaque.
Option Strict On
Public Enum GpxColor As UInteger

    Black = &HFF000000&

    DarkRed = &HFF8B0000&

    DarkGreen = &HFF008B00&

    DarkYellow = &HFF8B8B00&

    DarkBlue = &HFF00008B&

    DarkMagenta = &HFF8B008B&

    DarkCyan = &HFF008B8B&

    LightGray = &HFFD3D3D3&

    DarkGray = &HFFA9A9A9&

    Red = &HFFFF0000&

    Green = &HFF00B000&

    Yellow = &HFFFFFF00&

    Blue = &HFF0000FF&

    Magenta = &HFFFF00FF&

    Cyan = &HFF00FFFF&

    White = &HFFFFFFFF&

    ''' <summary>
    ''' Alpha is zero, leaving white RGB fully transparent.
    ''' </summary>
    Transparent = &HFFFFFF

End Enum
