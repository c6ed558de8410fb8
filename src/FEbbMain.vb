''' <summary>
''' The building pool (ucEBBMain) in a window of its own, opened by EMMain's cmdPool.
''' </summary>
Public Class FEbbMain

    Public Sub New(ByVal ds As TORTERIO.XMLStructure.TORTERIODataSource, ByVal PluginManager As TORTERIO.PlugInLib.PlugInManager)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        Dim uc As New ucEBBMain(ds, PluginManager)
        uc.Dock = DockStyle.Fill
        Me.Controls.Add(uc)
        Me.Icon = ucStammdaten.GetPlugInIcon()
    End Sub

End Class
