' Declares the designer-maintained part of a partial user control. It holds the component
' container and its cleanup in Dispose, and the child controls, declared WithEvents so handler
' methods elsewhere in the class can attach through Handles clauses. It also holds private fields
' for the control's working state and declares the DataModified event for subscribers. Option
' Strict Off lets this part use late binding and implicit narrowing conversions.
Option Strict Off

Imports TORTERIO.XMLStructure
Imports System.Data.OleDb
Imports GarlaRen.Contract
Imports GarlaRen.TORTERIOCostAllocation
Imports TORTERIO.PlugInLib

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ucStammdaten
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees MyBase.Dispose runs even if disposing the component container
        ' throws, so the base control's own resources are still released.
        Try
            ' Components are released only on the explicit Dispose path; when disposing is False,
            ' other managed objects may already have been finalized. The container stays Nothing
            ' when no component needing one was placed on the control.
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
    ''' WithEvents on each control lets handlers declared with Handles clauses bind automatically
    ''' whenever the field is assigned.
    ''' </summary>
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lbUeberschrift As Label
    Friend WithEvents dgStamm As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents lbAdd As System.Windows.Forms.Label
    Friend WithEvents tbAdd As System.Windows.Forms.TextBox
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lbZweiterlabel As System.Windows.Forms.Label
    Friend WithEvents tbZweiteTb As System.Windows.Forms.TextBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lbGruppeCB As System.Windows.Forms.Label
    Friend WithEvents cbGruppe As System.Windows.Forms.ComboBox
    Friend WithEvents lbAdr As System.Windows.Forms.Label
    Friend WithEvents cbAdresse As System.Windows.Forms.ComboBox
    Friend WithEvents lbAbk As System.Windows.Forms.Label
    Friend WithEvents tbAbk As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lbTarif As System.Windows.Forms.Label
    Friend WithEvents cbTarif As System.Windows.Forms.ComboBox
    Friend WithEvents txtFilter As System.Windows.Forms.TextBox
    Friend WithEvents picFilter As System.Windows.Forms.PictureBox
    Friend WithEvents lbFilter As System.Windows.Forms.Label
    Friend WithEvents chkGueltigeAnzeigen As System.Windows.Forms.CheckBox
    Friend WithEvents lbJahr As System.Windows.Forms.Label
    Friend WithEvents cmbJahr As System.Windows.Forms.ComboBox
    Friend WithEvents cmdPreisModellkopieren As System.Windows.Forms.Button
    Friend WithEvents cmbBereichsFilter As System.Windows.Forms.ComboBox
    Friend WithEvents lbFilterBereich As System.Windows.Forms.Label
    Friend WithEvents lbFilterBereichTarif As Label
    Friend WithEvents cmbBereichsFilterTarif As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Shared, so this flag is one value for every instance of the control in the process; it
    ''' starts True.
    ''' </summary>
    Public Shared DarfgewechseltWerden As Boolean = True
    Private m_ID As Integer
    Private m_datasource As TORTERIODataSource

    Private m_dt As DataTable
    Private m_mode As ModeEnum
    Private m_GrpEinheit As EnergietraegerEnum
    Private m_status As StatusEnum
    Private m_StammdatenLaden As StammdatenLaden
    Private m_grpid As Integer

    Private m_SecPolicy As DRARALIOSecurityPolicy
    Private m_pluginmanager As PlugInManager

    ''' <summary>
    ''' Nullable, so no recorded time can be told apart from a real DateTime; HasValue is False
    ''' until something assigns it.
    ''' </summary>
    Private m_lastKeytime As Nullable(Of DateTime)
    ''' <summary>
    ''' Event das auslöst, wenn Daten im Usercontrol verändert worden sind.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event DataModified As DataModifiedEventHandler
End Class
