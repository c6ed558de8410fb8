' Holds the designer-declared controls and the private working state of a user control whose
' summary describes capturing and editing consumption. The state covers identifiers for
' consumption, book, meter, tariff, supplier and group, plus a meter constant and a from/to time
' range kept as strings. It also holds day, month and year differences, quantity totals and two
' security policy objects. Dispose releases the designer component container and then hands off to
' the base class.
Imports System.Data.OleDb
Imports System.Math
Imports System.Data.SqlClient

Imports TORTERIO.XMLStructure
Imports TORTERIO.Framework.UI
Imports TORTERIO.Framework.Plugin.Common

''' <summary>
''' Usercontrol zur Erfassung und Bearbeitung des Verbrauchs
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FVerbrauchEdit
    Inherits UserControlEx

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure MyBase.Dispose runs even if disposing the component container
        ' throws.
        Try
            ' The container is disposed only on an explicit Dispose call (disposing True). When it
            ' was never created it stays Nothing and is skipped.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls' events, and reassigning a field
    ''' moves the handlers to the new instance.
    ''' </summary>
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel3 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents PicDown As System.Windows.Forms.PictureBox
    Friend WithEvents PicUp As System.Windows.Forms.PictureBox
    Friend WithEvents cmdAbschliessen As System.Windows.Forms.Button
    Friend WithEvents FlowLayoutPanel4 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents tbAnschlussleistung As System.Windows.Forms.TextBox
    Friend WithEvents FlowLayoutPanel5 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents tbAnschlusskosten As System.Windows.Forms.TextBox
    Friend WithEvents FlowLayoutPanel6 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label18 As Label
    Friend WithEvents tbBemerkung As TextBox

    ''' <summary>
    ''' Datenquelle
    ''' </summary>
    Private m_datasource As TORTERIO.XMLStructure.TORTERIODataSource

    ''' <summary>
    ''' Verbrauchs-ID
    ''' </summary>
    Private m_VerbrauchsID As Integer

    ''' <summary>
    ''' Energieeinheitsbuch-ID
    ''' </summary>
    Private m_EbbID As Integer

    ''' <summary>
    ''' Zähler-ID
    ''' </summary>
    Private m_ZaehlerId As Integer

    ''' <summary>
    ''' Zählerkonstante
    ''' </summary>
    Private m_zaehlkonstante As Double

    ''' <summary>
    ''' Zeit von
    ''' </summary>
    Private m_zeit_von As String

    ''' <summary>
    ''' Paired with m_zeit_von as the end of the time range, and likewise held as text rather than
    ''' as a Date.
    ''' </summary>
    Private m_zeit_bis As String

    Private m_tarifID As Integer

    Private m_vartikel As Integer

    ''' <summary>
    ''' The day differences are Integer while the month and year differences are Double, so only the
    ''' latter can hold fractional periods.
    ''' </summary>
    Private m_tagDIF As Integer
    Private m_tagDIF2 As Integer

    Private m_MonDif As Double
    Private m_MonDif2 As Double
    Private m_JahrDif As Double

    Private m_mode As Integer
    ''' <summary>
    ''' These are new-record flags, one general and one for article summation, kept alongside the
    ''' mode number above.
    ''' </summary>
    Private m_neuanlage As Boolean
    Private m_neuanlageArtikelAufsummierung As Boolean
    ''' <summary>
    ''' A single quantity and an overall quantity are held in separate fields.
    ''' </summary>
    Private m_vmenge As Double
    Private m_gesVmenge As Double

    Private m_versorgerID As Integer

    ''' <summary>
    ''' Berechtigungsklasse
    ''' </summary>
    Private m_secPolicy As DRARALIOSecurityPolicy

    Private m_mengeBrutto As Double

    ''' <summary>
    ''' Zeitpunkt für die Zeiterweiterung bei Folgeverbräuchen
    ''' </summary>
    Private m_zeitBisFuerEersetzen As Date

    ''' <summary>
    ''' Die Berechtigungsklasse
    ''' </summary>
    Private m_secPolicyArtikelaufsummierung As DRARALIOSecurityPolicy

    Private m_SubZaehlerID As Integer

    Private m_ISSummenzaehler As Boolean

    Private m_GrpID As Integer

End Class
