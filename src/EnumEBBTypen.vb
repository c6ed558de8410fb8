''' <summary>
''' Areas of articles and tariffs. The member names are written to and compared with the column
''' bereich, so they are spelled as stored.
''' </summary>
Public Enum EnumEBBTypen
    Landesstellen
    Sonderkrankenanstalten
    Personalwohnhäuser
End Enum
