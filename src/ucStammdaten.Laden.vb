' Sets up the master-data control for one mode and fills its combo boxes and grid when the control
' loads. The constructor stores the data source, ID, load type and plugin manager, derives the
' mode and group id from the ID, and sets the filter box text. On Load, mode-specific combos are
' bound from queries run through m_datasource. Then the grid structure and data are loaded, write
' permission is applied to the add button, and buttons are shown or hidden. Several modes share
' cbGruppe and cbAdresse, and each mode fills them with different data.
Imports System.Data.OleDb
Imports System.text
Imports TORTERIO.XMLStructure
Imports TORTERIO.PlugInLib

Partial Public Class ucStammdaten
    Inherits System.Windows.Forms.UserControl

    Private m_FirstVisibleRowIndex As Integer = -1 'Dieser Wert dient zum Speichern des Wertes der obersten sichtbaren Zeile im Grid
    Private m_LastSelected_ID As Integer = -1
    Private m_timer As System.Windows.Forms.Timer = New System.Windows.Forms.Timer


    Public Sub New(ByVal ds As TORTERIODataSource, ByVal ID As Integer, ByVal stammdaten As StammdatenLaden, ByVal PluginManager As TORTERIO.PlugInLib.PlugInManager)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_SecPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy("Energiemanagement")
        m_datasource = ds
        m_ID = ID
        ' The ID is first cast straight to the mode. SetzenGrpIDandMode, which must run after m_ID
        ' is set, then replaces that mode for IDs 9 to 14, 16 to 21 and 23 to 28.
        m_mode = CType(ID, ModeEnum)
        m_StammdatenLaden = stammdaten
        m_pluginmanager = PluginManager
        SetzenGrpIDandMode()

        txtFilter.Text = My.Resources.strFilterBox

    End Sub

    Private Sub ucStammdaten_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Keeps the grid from creating columns out of its data source, so only the columns set up
        ' by LoadDgStruktur appear.
        dgStamm.AutoGenerateColumns = False

        'Diese Funktionen müssen in genau dieser Reihenfolge geschehen!!!
        'Combos Laden, DB laden Namen setzen
        If (m_mode = ModeEnum.EnergietraegerGruppenZuweisung) Then
            LoadComboGruppenFuerZuweisung()
        ElseIf (m_mode = ModeEnum.EnergietraegerEinheitenZuweisung) Then
            LoadComboEinheitenFuerZuweisung()
        ElseIf (m_mode = ModeEnum.EnergietraegerEmissionZuweisung) Then
            LoadComboEmissionFuerZuweisung()
        ElseIf m_mode = ModeEnum.EBB AndAlso m_StammdatenLaden = StammdatenLaden.ebb Then
            LoadComboEbbTypes()
        ElseIf m_mode = ModeEnum.Energietraeger Then
            LoadComboTarifgruppen()
        End If

        LoadDgStruktur()
        ' These combos are filled after the grid structure and before the grid data. TarifArikel
        ' and TarifeModelle both use LoadComboBereich.
        If (m_mode = ModeEnum.Heizgradtage) Then
            LoadComboAdressen()
        ElseIf m_mode = ModeEnum.ArtikelPreise Then
            LoadComboJahr()
            LoadComboBereichPreisewartung()
        ElseIf m_mode = ModeEnum.TarifArikel Then
            LoadComboBereich()
        ElseIf m_mode = ModeEnum.TarifeModelle Then
            LoadComboBereich()
        End If

        LoadDG()
        Berechtigung()

        ButtonsEinAusblenden()
    End Sub

#Region "Subs"
    ''' <summary>
    ''' Each block of six IDs maps, in order, to group ids 1, 2, 3, 10, 20 and 30. IDs 9 to 14 give
    ''' TarifArikel, 16 to 21 give TarifeModelle, and 23 to 28 give ArtikelPreise. For example, ID
    ''' 12 yields m_grpid 10 with mode TarifArikel. Any other ID keeps the mode cast from it and
    ''' leaves m_grpid unchanged.
    ''' </summary>
    Private Sub SetzenGrpIDandMode()

        If (m_ID = 9) Then
            m_grpid = 1
            m_mode = ModeEnum.TarifArikel
        ElseIf (m_ID = 10) Then
            m_grpid = 2
            m_mode = ModeEnum.TarifArikel
        ElseIf (m_ID = 11) Then
            m_grpid = 3
            m_mode = ModeEnum.TarifArikel
        ElseIf (m_ID = 12) Then
            m_grpid = 10
            m_mode = ModeEnum.TarifArikel
        ElseIf (m_ID = 13) Then
            m_grpid = 20
            m_mode = ModeEnum.TarifArikel
        ElseIf (m_ID = 14) Then
            m_grpid = 30
            m_mode = ModeEnum.TarifArikel
        ElseIf (m_ID = 16) Then
            m_grpid = 1
            m_mode = ModeEnum.TarifeModelle
        ElseIf (m_ID = 17) Then
            m_grpid = 2
            m_mode = ModeEnum.TarifeModelle
        ElseIf (m_ID = 18) Then
            m_grpid = 3
            m_mode = ModeEnum.TarifeModelle
        ElseIf (m_ID = 19) Then
            m_grpid = 10
            m_mode = ModeEnum.TarifeModelle
        ElseIf (m_ID = 20) Then
            m_grpid = 20
            m_mode = ModeEnum.TarifeModelle
        ElseIf (m_ID = 21) Then
            m_grpid = 30
            m_mode = ModeEnum.TarifeModelle
        ElseIf (m_ID = 23) Then
            m_grpid = 1
            m_mode = ModeEnum.ArtikelPreise
        ElseIf (m_ID = 24) Then
            m_grpid = 2
            m_mode = ModeEnum.ArtikelPreise
        ElseIf (m_ID = 25) Then
            m_grpid = 3
            m_mode = ModeEnum.ArtikelPreise
        ElseIf (m_ID = 26) Then
            m_grpid = 10
            m_mode = ModeEnum.ArtikelPreise
        ElseIf (m_ID = 27) Then
            m_grpid = 20
            m_mode = ModeEnum.ArtikelPreise
        ElseIf (m_ID = 28) Then
            m_grpid = 30
            m_mode = ModeEnum.ArtikelPreise
        End If

    End Sub

    Private Sub Berechtigung()
        Try
            ' The add button is enabled only when the policy allows writing. If an exception
            ' occurs, a message is shown and the button keeps its previous state.
            If m_SecPolicy.AllowWrite = True Then
                cmdAdd.Enabled = True
            Else
                cmdAdd.Enabled = False
            End If

        Catch ex As Exception
            MsgBox("Fehler in der Funktion Berechtigung. " + ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub LoadComboAdressen()
        Dim sql As String
        Dim dt As DataTable
        Dim datarow As DataRow

        Try
            ' Distinct addresses come back sorted. The placeholder row is inserted at position 0,
            ' so it is shown first and is the initial selection.
            sql = "select distinct adrhg as adresse from t_em_hgt order by adrhg"
            dt = m_datasource.RunQuery(sql)
            datarow = dt.NewRow
            datarow.Item("adresse") = "Bitte wählen"
            dt.Rows.InsertAt(datarow, 0)

            cbAdresse.DataSource = dt
            ' Value and display use the same column, so the selected value is the address text
            ' itself, including the placeholder text for the first entry.
            cbAdresse.ValueMember = "adresse"
            cbAdresse.DisplayMember = "adresse"

        Catch ex As Exception
            ' On failure the combo stays unbound, and the exception text is not shown to the user.
            MsgBox("Fehler beim Laden der Comboadresse", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub LoadComboGruppenFuerZuweisung()
        Dim sql As String
        Dim dt As DataTable
        Dim datarow As DataRow
        Try

            sql = "select name,id from t_em_energie_gruppe_def"
            dt = m_datasource.RunQuery(sql)
            datarow = dt.NewRow

            ' Value and display members are set before DataSource, so the binding uses the id
            ' column as the value and name as the text.
            cbGruppe.ValueMember = "id"
            cbGruppe.DisplayMember = "name"

            ' cbGruppe is shared by the group, unit and emission modes. ucStammdaten_Load calls only one
            ' of these loaders per mode.
            cbGruppe.DataSource = dt
        Catch ex As Exception
            MsgBox("Fehler beim befüllen der combo" & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub LoadComboEinheitenFuerZuweisung()
        Dim sql As String
        Dim dt As DataTable
        Dim datarow As DataRow
        Try

            sql = "select name,id from t_em_energie_einheiten_def"
            dt = m_datasource.RunQuery(sql)
            datarow = dt.NewRow

            cbGruppe.ValueMember = "id"
            cbGruppe.DisplayMember = "name"

            cbGruppe.DataSource = dt
        Catch ex As Exception
            MsgBox("Fehler beim befüllen der Combo" & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub LoadComboEmissionFuerZuweisung()
        Dim sql As String
        Dim dt As DataTable
        Dim datarow As DataRow
        Try

            sql = "select name,id from t_em_emission_def"
            dt = m_datasource.RunQuery(sql)
            datarow = dt.NewRow
            cbGruppe.ValueMember = "id"
            cbGruppe.DisplayMember = "name"
            cbGruppe.DataSource = dt
            'cboxen mit jahren anhängen
            Dim j As Integer = Now.Year()
            For i As Integer = 1994 To j
                cbAdresse.Items.Add(i)
            Next
            ' Index 8 selects 1994 + 8 = 2002.
            cbAdresse.SelectedIndex = 8

        Catch ex As Exception
            MsgBox("Fehler beim befüllen der Combo" & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
End Class
