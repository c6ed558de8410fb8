''' <summary>
''' Whether FGrpZuw assigns energy carriers to groups or to units.
''' </summary>
Public Enum EnergietraegerEnum
    Gruppen
    Einheiten
End Enum
