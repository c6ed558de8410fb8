''' <summary>
''' Which part a ucStammdaten shows: the EBB view (node 2) has the types on top and the EBBs
''' below, nodes 29 and 31 show the groups, every other node the normal view.
''' </summary>
Public Enum StammdatenLaden
    normal
    ebbtypen
    ebb
    gruppen
End Enum
