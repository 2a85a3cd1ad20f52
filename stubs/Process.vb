' STAND-IN for opening a file or folder with System.Diagnostics.Process.Start(path): on Windows the
' shell opens it; Mono here runs the path itself and never reaches the desktop's handler. Only the
' members this program calls. Start hands the path ("\" read as the path separator) to the
' desktop's xdg-open (Debian's xdg-utils); GetProcessesByName, MainWindowTitle and Kill hand on to
' the framework's Process class.
Imports System.Reflection

Namespace Global.System.Diagnostics

    Friend Class Process

        Private Shared ReadOnly Framework As Type = GetType(ProcessStartInfo).Assembly.GetType("System.Diagnostics.Process")
        Private ReadOnly process As Object

        Private Sub New(frameworkProcess As Object)
            process = frameworkProcess
        End Sub

        Public Shared Function Start(fileName As String) As Process
            Dim info As New ProcessStartInfo("xdg-open") With {.UseShellExecute = False}
            info.Arguments = """" & fileName.Replace("\", "/").Replace("""", "\""") & """"
            Return New Process(Framework.GetMethod("Start", {GetType(ProcessStartInfo)}).Invoke(Nothing, {info}))
        End Function

        Public Shared Function GetProcessesByName(processName As String) As Process()
            Dim list As Array = Framework.GetMethod("GetProcessesByName", {GetType(String)}).Invoke(Nothing, {processName})
            Return (From p As Object In list Select New Process(p)).ToArray()
        End Function

        Public ReadOnly Property MainWindowTitle As String
            Get
                Return Framework.GetProperty("MainWindowTitle").GetValue(process)
            End Get
        End Property

        Public Sub Kill()
            Framework.GetMethod("Kill", Type.EmptyTypes).Invoke(process, Nothing)
        End Sub

    End Class

End Namespace
