''' <summary>
''' View of ucStammdaten. The values are the node IDs of EMMain.LoadTreeStruktur, because
''' trv1_AfterSelect casts the selected node's ID to this type. TarifArikel, TarifeModelle and
''' ArtikelPreise are set by ucStammdaten.SetzenGrpIDandMode for the nodes 9–14, 16–21 and 23–28;
''' they and Vertraege and BearbeiterZaehler have values no tree node has.
''' </summary>
Public Enum ModeEnum
    EBB = 2
    Bezug = 3
    Energietraeger = 4
    Heizgradtage = 5
    Versorger = 6
    EnergietraegerGruppen = 29
    EnergietraegerGruppenZuweisung = 30
    EnergietraegerEinheiten = 31
    EnergietraegerEinheitenZuweisung = 32
    EnergietraegerEmission = 33
    EnergietraegerEmissionZuweisung = 34
    Liegenschaft2Ebb = 36
    EBBID_LIEG_Pruefung = 40
    UebernahmeBehFlaechen = 50
    TarifArikel = 101
    TarifeModelle = 102
    ArtikelPreise = 103
    Vertraege = 104
    BearbeiterZaehler = 105
End Enum
