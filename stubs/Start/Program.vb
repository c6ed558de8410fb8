' The start: does the host's part and no more. It builds the active project and its data sources,
' sets the current user, his rights and the plug-in manager's paths from its settings (environment
' variables, with defaults for this machine), loads GarlaRen.dll, creates the class marked
' <PlugInInfo> and shows it docked in a window.
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports System.Reflection
Imports TORTERIO
Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure

Public Module Program

    ''' <summary>The name under which the plug-in asks for its data source (its setting DataSource).</summary>
    Public Const DataSourceName As String = "DRARALIO_SQLServer"
    Public Const DefaultConnection As String = "Host=127.0.0.1;Port=55432;Username=postgres;Database=garlaren"

    Public Function Setting(name As String, defaultValue As String) As String
        Dim value = Environment.GetEnvironmentVariable(name)
        Return If(String.IsNullOrEmpty(value), defaultValue, value)
    End Function

    ''' <summary>Sets up what the host hands a plug-in.</summary>
    Public Sub Configure()
        Dim here = AppDomain.CurrentDomain.BaseDirectory
        ' The host runs in its users' regional settings (dates dd.MM.yyyy, decimal comma).
        Dim culture As New CultureInfo(Setting("GARLAREN_CULTURE", "de-AT"))
        CultureInfo.DefaultThreadCurrentCulture = culture
        Thread.CurrentThread.CurrentCulture = culture
        Dim project As New XMLProject()
        project.DataSources.Add(New TORTERIOSqlServerDS(DataSourceName, Setting("GARLAREN_DB", DefaultConnection)))
        Dim ade = Setting("GARLAREN_ADE_DB", "")
        If ade <> "" Then project.DataSources.Add(New TORTERIOSqlServerDS("ADE", ade))
        XMLProject.ActiveProject = project

        DRARALIOSecurityProvider.CurrentUser = New DRARALIOUser(CInt(Setting("GARLAREN_USER_ID", "1")), Setting("GARLAREN_USER_NAME", "Administrator"))
        SessionService.Values("UID") = DRARALIOSecurityProvider.CurrentUser.ID
        DRARALIOSecurityProvider.Rights = New DRARALIOSecurityPolicy With {
            .AllowRead = CBool(Setting("GARLAREN_ALLOW_READ", "True")),
            .AllowWrite = CBool(Setting("GARLAREN_ALLOW_WRITE", "True")),
            .GroupLevel = CInt(Setting("GARLAREN_GROUP_LEVEL", "100"))}

        PlugInManager.AppDataPath = Setting("GARLAREN_APPDATA", Path.Combine(here, "AppData"))
        PlugInManager.ReportsPath = Setting("GARLAREN_REPORTS", Path.Combine(here, "Reports"))
        PlugInManager.Instance = New PlugInManager()
    End Sub

    ''' <summary>Loads GarlaRen.dll and creates its entry control, docked in a new window.</summary>
    Public Function LoadPlugIn(window As Form) As AbstractPlugInUC
        Dim file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "GarlaRen.dll")
        Dim entry = Assembly.LoadFrom(file).GetTypes().FirstOrDefault(Function(t) t.GetCustomAttributes(GetType(PlugInInfoAttribute), False).Length > 0)
        If entry Is Nothing Then Return Nothing
        Dim info = DirectCast(entry.GetCustomAttributes(GetType(PlugInInfoAttribute), False)(0), PlugInInfoAttribute)
        Dim plugIn = DirectCast(Activator.CreateInstance(entry), AbstractPlugInUC)
        plugIn.PlugInManager = PlugInManager.Instance
        plugIn.ContainerForm = window
        plugIn.Dock = DockStyle.Fill
        window.Text = info.Name
        window.Controls.Add(plugIn)
        Return plugIn
    End Function

    Public Sub Main()
        Application.EnableVisualStyles()
        Configure()
        Dim window As New Form With {.Width = 1280, .Height = 860}
        If LoadPlugIn(window) Is Nothing Then
            MessageBox.Show("In GarlaRen.dll wurde keine Plug-in-Klasse gefunden.", "Start")
            Return
        End If
        Application.Run(window)
    End Sub

End Module
