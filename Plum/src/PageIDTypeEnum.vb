''' <summary>
''' Lists the two kinds of page ID: 文字 or Barcode.
''' </summary>
Public Enum PageIDTypeEnum
    文字
    Barcode
End Enum
