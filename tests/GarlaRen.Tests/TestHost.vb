' Test helpers: the start's setup as the program joins it, windows for the plug-in's controls, access
' to their designer fields, the database, and answers to the modal windows a job opens.
Imports System.Reflection
Imports TORTERIO.XMLStructure

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: FinalizeAfterEachTest>

''' <summary>
''' Runs the finalizers of what a test left behind when it ends, while no window draws: libgdiplus
''' frees a font on the finalizer thread, and a free that races with drawing corrupts the native heap
''' and hangs the test host. GarlaRen.Tests.runsettings makes a collection during a test rare.
''' </summary>
<AttributeUsage(AttributeTargets.Assembly)>
Public Class FinalizeAfterEachTestAttribute
    Inherits Xunit.Sdk.BeforeAfterTestAttribute

    Public Overrides Sub After(methodUnderTest As MethodInfo)
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub
End Class

Public Module TestHost

    Private m_configured As Boolean

    ''' <summary>Sets up what the host hands the plug-in, as the start does (once).</summary>
    Public Sub Setup()
        If m_configured Then Return
        Start.Program.Configure()
        m_configured = True
    End Sub

    Public ReadOnly Property Ds As TORTERIODataSource
        Get
            Setup()
            Return XMLProject.ActiveProject.GetDataSource(Start.Program.DataSourceName)
        End Get
    End Property

    Public Function Query(sql As String) As DataTable
        Return Ds.RunQuery(sql)
    End Function

    Public Function Scalar(sql As String) As Object
        Return Ds.GetValue(sql)
    End Function

    ''' <summary>Shows a control docked in a new window, as the program shows its views.</summary>
    Public Function Show(ctrl As Control) As Form
        Dim f As New Form With {.Width = 1200, .Height = 800}
        ctrl.Dock = DockStyle.Fill
        f.Controls.Add(ctrl)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>A designer field (control, menu item, component) or any other field of the object.</summary>
    Public Function Field(Of T)(obj As Object, name As String) As T
        Dim type = obj.GetType()
        While type IsNot Nothing
            Dim fi = type.GetField(name, BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.IgnoreCase)
            If fi IsNot Nothing Then Return CType(fi.GetValue(obj), T)
            Dim pi = type.GetProperty(name, BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.IgnoreCase)
            If pi IsNot Nothing AndAlso pi.GetIndexParameters().Length = 0 Then Return CType(pi.GetValue(obj), T)
            type = type.BaseType
        End While
        Throw New MissingFieldException(obj.GetType().Name, name)
    End Function

    ''' <summary>Calls a method of the object, also a private one (a handler such as cmdSave_Click).</summary>
    Public Function Invoke(obj As Object, name As String, ParamArray args As Object()) As Object
        Dim type = obj.GetType()
        While type IsNot Nothing
            Dim mi = type.GetMethods(BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly).
                FirstOrDefault(Function(m) String.Equals(m.Name, name, StringComparison.OrdinalIgnoreCase) AndAlso m.GetParameters().Length = args.Length)
            If mi IsNot Nothing Then
                Try
                    Return mi.Invoke(If(mi.IsStatic, Nothing, obj), args)
                Catch ex As TargetInvocationException
                    Throw ex.InnerException
                End Try
            End If
            type = type.BaseType
        End While
        Throw New MissingMethodException(obj.GetType().Name, name)
    End Function

    ''' <summary>The first control of that name under root.</summary>
    Public Function Find(Of T As Control)(root As Control, name As String) As T
        Return DirectCast(root.Controls.Find(name, True).First(), T)
    End Function

    ''' <summary>Every control of that type under root.</summary>
    Public Function All(Of T As Control)(root As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each c As Control In root.Controls
            If TypeOf c Is T Then found.Add(DirectCast(c, T))
            found.AddRange(All(Of T)(c))
        Next
        Return found
    End Function

    ''' <summary>The newest open window of that type (a form a job opened with Show).</summary>
    Public Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    ''' <summary>A unique text for the rows a test creates.</summary>
    Public Function Unique(prefix As String) As String
        Return prefix & " " & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

End Module

''' <summary>
''' Answers every modal window that opens while it is in use: message boxes with the given answer
''' (their texts are kept in Messages), other windows with the handler given.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Private ReadOnly m_timer As New Timer With {.Interval = 30}
    Private ReadOnly m_answer As DialogResult
    Private ReadOnly m_onForm As Action(Of Form)
    Private ReadOnly m_done As New HashSet(Of Form)
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Forms As New List(Of Form)

    Public Sub New(Optional answer As DialogResult = DialogResult.OK, Optional onForm As Action(Of Form) = Nothing)
        m_answer = answer
        m_onForm = onForm
        AddHandler m_timer.Tick, AddressOf OnTick
        m_timer.Start()
    End Sub

    Private Sub OnTick(sender As Object, e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Modal OrElse m_done.Contains(f) Then Continue For
            m_done.Add(f)
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(Convert.ToString(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                Dim buttons = DirectCast(f.GetType().GetField("buttons", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), Button())
                ' Mono's message box buttons carry no DialogResult: they are told apart by their text.
                Dim b = buttons.FirstOrDefault(Function(x) x IsNot Nothing AndAlso (x.DialogResult = m_answer OrElse x.Text.Replace("&", "") = m_answer.ToString()))
                If b Is Nothing Then b = buttons.First(Function(x) x IsNot Nothing)
                b.PerformClick()
            Else
                Forms.Add(f)
                If m_onForm IsNot Nothing Then m_onForm(f) Else f.DialogResult = m_answer
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_timer.Stop()
        m_timer.Dispose()
    End Sub
End Class

Public Module Plugin

    ''' <summary>Loads the plug-in as the start does, with the given rights, in a shown window.</summary>
    Public Function Open(Optional allowWrite As Boolean = True, Optional groupLevel As Integer = 100, Optional allowRead As Boolean = True) As GarlaRen.EMMain
        TestHost.Setup()
        TORTERIO.DRARALIOSecurityProvider.Rights = New TORTERIO.DRARALIOSecurityPolicy With {.AllowRead = allowRead, .AllowWrite = allowWrite, .GroupLevel = groupLevel}
        Dim window As New Form With {.Width = 1280, .Height = 860}
        Dim main = DirectCast(Start.Program.LoadPlugIn(window), GarlaRen.EMMain)
        window.Show()
        Application.DoEvents()
        Return main
    End Function

End Module
