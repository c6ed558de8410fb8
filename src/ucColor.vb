' Lets the current user view, pick and store three colours in table t_em_color, one row per user
' ID. The constructor captures the user ID and data source, and the Load handler then fills the
' three swatches from the user's row or falls back to defaults. Each picker button and the
' defaults button set a swatch's BackColor together with the matching HTML string field, and
' enable Save. Save writes those three strings back, inserting or updating depending on whether a
' row exists, then disables itself.
Imports System.Windows
Imports TORTERIO.XMLStructure
Imports LSSecure

Public Class ucColor

    Dim m_datasource As TORTERIODataSource
    Dim m_uid As Integer

    ''' <summary>
    ''' These strings are exactly what Save writes, so every change to a swatch must also update its
    ''' field.
    ''' </summary>
    Dim m_color1 As String = ""
    Dim m_color2 As String = ""
    Dim m_colorSel As String = ""

    Public Sub New(ds As TORTERIODataSource)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        lbUsername.Text = DRARALIOSecurityProvider.CurrentUser.Name
        ' The ID is read once here, and both Load and Save query with it, so the control always
        ' edits the user who was logged in when it was built.
        m_uid = DRARALIOSecurityProvider.CurrentUser.ID
        m_datasource = ds
    End Sub

    Private Sub ucColor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim Strsql = "select * from t_em_color where uid=" & m_uid
            Dim dt = m_datasource.RunQuery(Strsql)
            If dt.Rows.Count > 0 Then
                ' Only the first row is read if several rows match the ID.
                With dt.Rows(0)
                    tbFarbe1.BackColor = System.Drawing.ColorTranslator.FromHtml(.Item("color1"))
                    tbFarbe2.BackColor = System.Drawing.ColorTranslator.FromHtml(.Item("color2"))
                    tbSelectedFarbe.BackColor = System.Drawing.ColorTranslator.FromHtml(.Item("selectedcolor"))
                End With
                ' The fields are read back from the swatches rather than from the row, so they
                ' hold the form ToHtml produces: a stored "#ffffff" comes back as "#FFFFFF".
                m_color1 = System.Drawing.ColorTranslator.ToHtml(tbFarbe1.BackColor)
                m_color2 = System.Drawing.ColorTranslator.ToHtml(tbFarbe2.BackColor)
                m_colorSel = System.Drawing.ColorTranslator.ToHtml(tbSelectedFarbe.BackColor)
            Else
                LoadDefaultFarben()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Laden der Farben. " & ex.Message, MsgBoxStyle.Critical)
            ' The defaults are shown instead, but Save stays off until a colour is chosen.
            LoadDefaultFarben()
            cmdSave.Enabled = False
        End Try
    End Sub


    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.ParentForm.Close()
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            Dim Strsql As String = ""
            ' Checking for an existing row first means this control never writes a second row for
            ' the same ID.
            Dim Strsql2 = "select * from T_EM_Color where uid=" & m_uid
            Dim dt = m_datasource.RunQuery(Strsql2)
            If dt.Rows.Count = 0 Then
                Strsql = "insert into t_em_color (uid,color1,color2,selectedcolor) values (" & m_uid & ",'" & m_color1 & "','" & m_color2 & "','" & m_colorSel & "')"
            Else
                Strsql = "update t_em_color set color1='" & m_color1 & "',color2='" & m_color2 & "',selectedcolor='" & m_colorSel & "' where uid=" & m_uid
            End If

            m_datasource.ExcecuteNonQuery(Strsql)
            ' Save is disabled only after the write returns, so a failed write leaves it enabled
            ' for a retry.
            cmdSave.Enabled = False
        Catch ex As Exception
            MsgBox("Fehler beim Speichern." & ex.Message, MsgBoxStyle.Information)
        End Try

    End Sub

    Private Sub cmdFarbauswahl1_Click(sender As Object, e As EventArgs) Handles cmdFarbauswahl1.Click
        ' One dialog is shared by all three pickers and opens on the last colour chosen in it.
        ' Cancel leaves the swatch, the field and Save untouched.
        Dim res = ColorDialog1.ShowDialog(Me)
        If res = DialogResult.OK Then
            Dim myColor = ColorDialog1.Color
            tbFarbe1.BackColor = myColor
            m_color1 = System.Drawing.ColorTranslator.ToHtml(myColor)
            cmdSave.Enabled = True
        End If
    End Sub

    Private Sub cmdFarbauswahl2_Click(sender As Object, e As EventArgs) Handles cmdFarbauswahl2.Click
        Dim res = ColorDialog1.ShowDialog(Me)
        If res = DialogResult.OK Then
            Dim myColor = ColorDialog1.Color
            tbFarbe2.BackColor = myColor
            m_color2 = System.Drawing.ColorTranslator.ToHtml(myColor)
            cmdSave.Enabled = True
        End If
    End Sub

    Private Sub cmdSelectedFarbe_Click(sender As Object, e As EventArgs) Handles cmdSelectedFarbe.Click
        Dim res = ColorDialog1.ShowDialog(Me)
        If res = DialogResult.OK Then
            Dim myColor = ColorDialog1.Color
            tbSelectedFarbe.BackColor = myColor
            m_colorSel = System.Drawing.ColorTranslator.ToHtml(myColor)
            cmdSave.Enabled = True
        End If
    End Sub

    Private Sub cmdDefaultColorSetzen_Click(sender As Object, e As EventArgs) Handles cmdDefaultColorSetzen.Click
        ' This only resets the swatches and fields; nothing is stored until Save is pressed.
        LoadDefaultFarben()
    End Sub

    Private Sub LoadDefaultFarben()
        Try
            ' ToHtml turns these known colours into names, so Save stores "PaleGoldenrod",
            ' "Cornsilk" and "White" rather than hex codes.
            tbFarbe1.BackColor = Color.PaleGoldenrod
            tbFarbe2.BackColor = Color.Cornsilk
            tbSelectedFarbe.BackColor = Color.White
            m_color1 = System.Drawing.ColorTranslator.ToHtml(tbFarbe1.BackColor)
            m_color2 = System.Drawing.ColorTranslator.ToHtml(tbFarbe2.BackColor)
            m_colorSel = System.Drawing.ColorTranslator.ToHtml(tbSelectedFarbe.BackColor)
            cmdSave.Enabled = True
        Catch ex As Exception
            MsgBox("Fehler beim laden der DefaultFarben. " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
