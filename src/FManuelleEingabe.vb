''' <summary>
''' Dialog for entering a date manually: the constructor presets the picker, and save copies the
''' picker value into ManuellesDatum and closes with OK.
''' </summary>
Public Class FManuelleEingabe
  Private m_ManuellesDatum As DateTime
#Region "Properties"
  Public Property ManuellesDatum As DateTime
    Get
      Return m_ManuellesDatum
    End Get
    Set(value As DateTime)
      m_ManuellesDatum = value
    End Set
  End Property
#End Region

  Private Sub cmdSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdSave.Click
    Me.DialogResult = Windows.Forms.DialogResult.OK

    m_ManuellesDatum = dtpDatum.Value
    Me.Close()
  End Sub

  ''' <summary>
  ''' Closing without saving leaves ManuellesDatum unchanged.
  ''' </summary>
  Private Sub cmdClose_Click(sender As System.Object, e As System.EventArgs) Handles cmdClose.Click
    Me.Close()
  End Sub
  Public Sub New(enddatum As DateTime)
    ' Must run before the picker is touched, since the controls are created here.
    Call Me.InitializeComponent()

    'Vorbelegung des Datum
    Me.dtpDatum.Value = enddatum
  End Sub
End Class
