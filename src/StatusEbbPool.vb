''' <summary>
''' Whether FAddEbbPool inserts a new EBB (neu) or updates an existing one (edit).
''' </summary>
Public Enum StatusEbbPool
    neu
    edit
End Enum
