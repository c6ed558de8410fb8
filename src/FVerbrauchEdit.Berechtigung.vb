' Sets the consumption editor's controls from security policies and a property setting. Saving
' follows write permission, the copy and calculate buttons follow a second policy's group level,
' and group level 500 locks the master tab and grid when consumption is not editable. A context
' menu click sets a flag and then runs the calculation.
Imports System.ComponentModel

Partial Public Class FVerbrauchEdit
    Inherits UserControlEx

    Private Sub Berechtigung()
        Try
            cmdSave.Enabled = m_secPolicy.AllowWrite


            'Verbrauchübertragung
            If m_secPolicyArtikelaufsummierung.GroupLevel <= 100 Then
                cmdCopyVerbrauch.Visible = True
                cmdBerechnen.Visible = True
            Else
                cmdCopyVerbrauch.Visible = False
                cmdBerechnen.Visible = False
            End If

            If m_secPolicy.GroupLevel > 100 Then
                ' Only exactly 500 locks the form; other levels above 100 leave it unchanged.
                If m_secPolicy.GroupLevel = 500 Then

                    If m_VerbrauchBearbeitbar = False Then
                        ' Everything on tpStamm is disabled, then cmdExit is re-enabled so the
                        ' user can still leave.
                        For Each ctrl As Control In tpStamm.Controls
                            If TypeOf (ctrl) Is Control Then
                                ctrl.Enabled = False
                            End If
                        Next
                        dgVerbrauch.ReadOnly = True
                        dgVerbrauch.AllowUserToOrderColumns = False
                        cmdExit.Enabled = True
                    End If

                End If
            End If

            ' With no stored value this defaults to False, so the three panels stay hidden.
            If TORTERIO.PropertyService.Get(Of Boolean)("RKVView.Energiemanagement.ShowAnschlussleistungVerbrauchseingabe", False) = True Then
                FlowLayoutPanel4.Visible = True
                FlowLayoutPanel5.Visible = True
                FlowLayoutPanel6.Visible = True
            Else
                FlowLayoutPanel4.Visible = False
                FlowLayoutPanel5.Visible = False
                FlowLayoutPanel6.Visible = False

            End If
        Catch ex As Exception
            ' Controls already set before the error keep their new state.
            MsgBox("Fehler beim Laden der Berechtigung." & ex.Message)
        End Try
    End Sub

    Private Sub cmsVerbrauchBerrechnen_Click(sender As Object, e As System.EventArgs) Handles cmsVerbrauchBerrechnen.Click
        ' The flag is set before the calculation runs.
        m_dtBereiniung = True
        cmsVerbrauchRechnen(False)
    End Sub


End Class
