''' <summary>
''' A colour as its three channels, as read by modHelper.ColorFromString.
''' </summary>
Friend Structure RGBValue
    Friend R As Byte
    Friend G As Byte
    Friend B As Byte
End Structure
