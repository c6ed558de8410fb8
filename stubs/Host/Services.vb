' Stand-in for the host's services: the error log (TORTERIO.LogHandler), the settings and session
' stores (TORTERIO.PropertyService, TORTERIO.SessionService) and the theme colours
' (TORTERIO.TORTERIO_Theming). Settings are kept in memory; a key that was never set gives the
' default the caller passes.
Namespace TORTERIO

    ''' <summary>Shows errors to the user and writes log lines (to the standard error stream).</summary>
    Public Class LogHandler
        Public Shared Sub ShowError(source As Type, message As String, ex As Exception)
            WriteLine("ERROR", source, message, ex)
            MessageBox.Show(message, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

        Public Shared Sub LogError(source As Type, message As String, ex As Exception)
            WriteLine("ERROR", source, message, ex)
        End Sub

        Public Shared Sub LogDebug(source As Type, message As String, Optional ex As Exception = Nothing)
            WriteLine("DEBUG", source, message, ex)
        End Sub

        Private Shared Sub WriteLine(level As String, source As Type, message As String, ex As Exception)
            Dim line = Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & level & " " & If(source Is Nothing, "", source.Name) & ": " & message
            If ex IsNot Nothing Then line &= " | " & ex.GetType().Name & ": " & ex.Message
            Console.Error.WriteLine(line)
        End Sub
    End Class

    ''' <summary>The host's settings. The start or a test may put values into Values.</summary>
    Public Class PropertyService
        Public Shared ReadOnly Property Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Shared Function [Get](Of T)(key As String, defaultValue As T) As T
            Dim value As Object = Nothing
            If Values.TryGetValue(key, value) Then Return CTypeDynamic(Of T)(value)
            Return defaultValue
        End Function
    End Class

    ''' <summary>Values kept for the running session; Set files a value under section.key.</summary>
    Public Class SessionService
        Public Shared ReadOnly Property Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Shared Function [Get](Of T)(key As String, defaultValue As T) As T
            Dim value As Object = Nothing
            If Values.TryGetValue(key, value) Then Return CTypeDynamic(Of T)(value)
            Return defaultValue
        End Function

        Public Shared Sub [Set](section As String, key As String, value As Object)
            Values(section & "." & key) = value
        End Sub
    End Class

End Namespace

Namespace TORTERIO.TORTERIO_Theming

    Public Class Theming
        Public Shared Property CurrentTheme As New Themes.DefaultTheme()
    End Class

End Namespace

Namespace TORTERIO.TORTERIO_Theming.Themes

    ''' <summary>The colours of the host's default theme.</summary>
    Public Class DefaultTheme
        Public Property AccentColor As Color = Color.FromArgb(31, 121, 255)
        Public Property InfoColor As Color = SystemColors.Info
        Public Property IndicatorColorRed As Color = Color.FromArgb(255, 199, 206)
    End Class

End Namespace
