Imports TORTERIO.XMLStructure


Partial Public Class Energietraeger
    Private m_startjahr As Integer
    Private m_endjahr As Integer
    Private m_hgtbasisjahr As Integer

    Private m_ds As TORTERIODataSource

    ''' <summary>
    ''' Group and unit IDs start at -1 rather than the Integer default of 0.
    ''' </summary>
    Private m_gruppenID As Integer = -1
    Private m_einheitenID As Integer = -1

    Private m_emissionsID As Integer = -1

    Private m_EbbIDTyp As String = "" ' 1 => Typen kommasepariert  // 0 => ebbids kommasepariert

    Private m_ebbids As String = "" ' ebbids kommasepariert

    Private m_TypIDs As String = "" ' Typen kommasepariert
    ''' <summary>
    ''' Created with the instance, so the list starts empty rather than Nothing.
    ''' </summary>
    Private m_TypIDsList As New List(Of String) ' Typen List

    'Property Liste für das Energiedefauls.xml
    Private m_Berichtstyp As String = ""
    Private m_Einheitenname As String = ""
    Private m_Emissionsname As String = ""

    ' Property für eine EbbID
    Private m_EbbID As String = ""
End Class
