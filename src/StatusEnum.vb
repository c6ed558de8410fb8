''' <summary>
''' Whether a price is inserted (neu) or updated (edit).
''' </summary>
Public Enum StatusEnum
    neu
    edit
End Enum
