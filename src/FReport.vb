' Designer part of a WinForms form that declares the form's event-wired controls and the data
' source and ID strings the form uses, and releases the designer's component container when the
' form is disposed.
Imports TORTERIO.XMLStructure
Imports System.Windows.Forms


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FReport
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Form still disposes its own resources even if
        ' disposing the components throws.
        Try
            ' Components are disposed only on an explicit Dispose call, not from the finalizer,
            ' and the container can be Nothing when the designer created none.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in this partial class bind to these controls'
    ''' events.
    ''' </summary>
    Friend WithEvents btnAuswertungAlleZaehlerAlleJahreProEBB As System.Windows.Forms.Button
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel8 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TextBox31 As System.Windows.Forms.TextBox
    Friend WithEvents cmdJahresvergleich As System.Windows.Forms.Button
    Friend WithEvents cmdJahresvergleichDataQuality As System.Windows.Forms.Button
    Friend WithEvents cbFunktionenDataQuality As System.Windows.Forms.ComboBox
    Friend WithEvents TableLayoutPanel9 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TextBox28 As System.Windows.Forms.TextBox

    Private m_datasource As TORTERIODataSource
    ''' <summary>
    ''' Dim at class level makes these fields Private, like m_datasource.
    ''' </summary>
    Dim m_EbbID As String
    Dim m_EbbIDTyp As String
    Dim m_EbbTypID As String
    Dim m_Id As String

    Public Const m_IDX_Endjahr As Integer = 60


End Class
