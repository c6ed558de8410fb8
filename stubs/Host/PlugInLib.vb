' Stand-in for the host's plug-in library (TORTERIO.PlugInLib): the base class of a plug-in's entry
' control, the attributes that mark it, and the plug-in manager with the paths and services the host
' hands a plug-in. The start program (stubs/Start) fills them from its settings. Calls into the
' host's drawing viewer and plug-in switch are not rebuilt: they show what was asked.
Imports System.ComponentModel

Namespace TORTERIO.PlugInLib

    ''' <summary>Marks the entry control of a plug-in; the host creates the class that carries it.</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public Class PlugInInfoAttribute
        Inherits Attribute
        Public Sub New(name As String)
            Me.Name = name
        End Sub
        Public ReadOnly Property Name As String
        Public Property Enabled As Boolean = True
        Public Property Description As String
        Public Property Frame As Boolean
    End Class

    ''' <summary>Names the key under which the host keeps the plug-in's security policy.</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public Class SecurityInfoAttribute
        Inherits Attribute
        Public Sub New(name As String)
            Me.Name = name
        End Sub
        Public ReadOnly Property Name As String
    End Class

    ''' <summary>Base of a plug-in's entry control: the host sets the manager and the window it docks the control in.</summary>
    Public Class AbstractPlugInUC
        Inherits UserControl
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property PlugInManager As PlugInManager
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property ContainerForm As Form
    End Class

    ''' <summary>The host's plug-in manager: paths, the security provider and calls into other host parts.</summary>
    Public Class PlugInManager
        ''' <summary>Folder of the plug-ins' data (templates under \Templates).</summary>
        Public Shared Property AppDataPath As String = ""
        ''' <summary>Folder of the report definitions.</summary>
        Public Shared Property ReportsPath As String = ""
        Public Shared Property Instance As PlugInManager
        ''' <summary>The last request made to a host part that is not rebuilt here.</summary>
        Public Shared Property LastRequest As String

        Public Property SecurityProvider As Global.Secure.Interface.ISecurityProvider = New DRARALIOSecurityProviderInstance()

        Friend Shared Sub ShowRequest(text As String)
            LastRequest = text
            MessageBox.Show(text, "Host")
        End Sub

        Public Shared Sub ShowHelp(owner As Control, topic As String)
            ShowRequest("Hilfe: " & topic)
        End Sub

        Public Sub OpenDrawingWaitForNew(drawing As Object)
            ShowRequest("Zeichnung öffnen: " & Convert.ToString(drawing))
        End Sub

        Public Sub ZoomOnElement(guid As String, rkvId As String, hid As String, handle As String, zoom As Double, selectElement As Boolean)
            ShowRequest("Zoom auf Element: " & String.Join(" ", {guid, rkvId, hid, handle}).Trim())
        End Sub

        Public Class PluginSwitch
            Public Shared Sub SwitchPluginDOX(appSpaceUid As String, hid As String)
                ShowRequest("Wechsel zu DOX: " & appSpaceUid & " " & hid)
            End Sub
        End Class
    End Class

End Namespace
