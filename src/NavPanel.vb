''' <summary>
''' Manages a stack of views shown in one panel, with one toolstrip button per view. AddToStack
''' pushes a view, adds its button and docks it on top. Back pops the top view only once its unsaved
''' changes are saved or discarded. Clicking a button brings its view forward and pops the views
''' after it, and close-all repeats Back until the stack is empty or a view stays. The report and
''' reload buttons only raise events.
''' </summary>
Public Class NavPanel

    ''' <summary>
    ''' The top of the stack is the most recently added view, and Back only ever removes from here.
    ''' </summary>
    Private m_Controls As New Stack(Of NavControl)
    Private m_NavButtons As New Dictionary(Of String, Button)

    Event OpenReport(ByVal sender As Object, ByVal e As EventArgs)
    Event RelaodTree()

    Private m_ShowBerichtsButton As Boolean

    Public Property ShowBerichtsButton() As Boolean
        Get
            Return m_ShowBerichtsButton
        End Get
        Set(ByVal value As Boolean)
            m_ShowBerichtsButton = value
            ' tsbReport exists only after InitializeComponent, so this setter works only once
            ' construction has finished.
            tsbReport.Visible = value
        End Set
    End Property

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Public Sub AddToStack(ByVal ctrl As NavControl)
        m_Controls.Push(ctrl)
        AddNavButton(ctrl)
        panControls.Controls.Add(ctrl)
        ctrl.Dock = DockStyle.Fill
        ' Index 0 puts the new view in front of the earlier docked views, so only it is seen.
        panControls.Controls.SetChildIndex(ctrl, 0)
    End Sub

    Public Sub Back()
        If m_Controls.Count > 0 Then
            Dim ctrl = m_Controls.Peek
            Dim ctrlInt = DirectCast(ctrl, INavControl)
            Dim bChangeisOK As Boolean = False
            ' A failed save leaves bChangeisOK False, so the view stays and Back changes nothing,
            ' which the calling loops detect by comparing counts.
            If ctrlInt.SupportDirtyState AndAlso ctrlInt.Dirty Then
                If MsgBox("Achtung Sie haben Änderungen vorgenommen ohne zu speichern! Wollen Sie jetzt Speichern?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    If ctrlInt.SaveChanges Then
                        bChangeisOK = True
                    Else
                        MsgBox("Fehler beim speichern der Änderungen!", MsgBoxStyle.Critical)
                    End If
                Else
                    ctrlInt.CancelChanges()
                    bChangeisOK = True
                End If
            Else
                bChangeisOK = True
            End If

            If bChangeisOK Then
                ctrl = m_Controls.Pop
                panControls.Controls.Remove(ctrl)
                RemoveNavButton(ctrl)
            End If
        End If
    End Sub

    Private Sub AddNavButton(ByVal ctrl As NavControl)
        If Not toolNav.Items.ContainsKey(ctrl.ID) Then
            ' With 12 or more items, the item at index 7 is dropped before adding, which keeps the
            ' count at 12; the dropped item's view stays on the stack.
            If toolNav.Items.Count > 11 Then
                toolNav.Items.RemoveAt(7)
            End If
            Dim NavBtn As New ToolStripButton(ctrl.Text)
            NavBtn.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            NavBtn.Image = ctrl.Icon
            NavBtn.Name = ctrl.ID
            NavBtn.Tag = ctrl
            ' A 30-character title becomes its first 28 characters plus "...", 31 in all.
            If NavBtn.Text.Length > 28 Then
                NavBtn.Text = NavBtn.Text.Substring(0, 28) & "..."
            End If
            toolNav.Items.Add(NavBtn)

            AddHandler NavBtn.Click, AddressOf NavBtnClick
        End If
    End Sub

    Private Sub RemoveNavButton(ByVal ctrl As NavControl)
        toolNav.Items.RemoveByKey(ctrl.ID)
    End Sub

    Private Sub NavBtnClick(ByVal sender As Object, ByVal e As EventArgs)
        If TypeOf sender Is ToolStripButton Then
            Dim btn = DirectCast(sender, ToolStripButton)
            If toolNav.Items.ContainsKey(btn.Name) Then
                ' Brings the clicked view to the front before any later views are popped.
                panControls.Controls.SetChildIndex(CType(btn.Tag, Control), 0)
                Dim i = toolNav.Items.IndexOfKey(btn.Name)
                ' Pops views until the clicked button is the last item, until it is gone, or until a view stays open.
                While Not i = toolNav.Items.Count - 1 And Not i = -1
                    Dim nCount = m_Controls.Count
                    Back()
                    If m_Controls.Count = nCount Then Exit While
                    i = toolNav.Items.IndexOfKey(btn.Name)
                End While
            End If
        End If
    End Sub

    Private Sub tsbBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbBack.Click
        Back()
    End Sub

    Private Sub tsbCloseAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCloseAll.Click
        While m_Controls.Count > 0
            Dim nCount = m_Controls.Count
            Back()
            If m_Controls.Count = nCount Then Exit While
        End While
    End Sub

    Private Sub cmdReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReport.Click
        ' Both report buttons raise the same event, with this panel as sender.
        RaiseEvent OpenReport(Me, EventArgs.Empty)
    End Sub

    Private Sub tsbReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbReport.Click
        RaiseEvent OpenReport(Me, EventArgs.Empty)
    End Sub

    Private Sub ToolStripButtonReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonReload.Click
        RaiseEvent RelaodTree()
    End Sub
End Class
