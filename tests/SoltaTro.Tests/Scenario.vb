Imports System.IO
Imports Xunit

''' <summary>
''' A folder of its own for runs of the built SoltaTro.exe under mono, as a user starts it: the two
''' packages, the product's install source and product file, the event log, msiexec's log and a script
''' that stands for the application to start. The stand-ins of stubs/ must be on PATH.
''' </summary>
Public NotInheritable Class Scenario
    Implements IDisposable

    Public Const ProductName As String = "PRIRORIOService"
    Public Const UpgradeCode As String = "{EC8F8BE2-C3A4-45DC-8565-0EB77E3D274D}"

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "SoltaTro." & Guid.NewGuid().ToString("N"))
    Public ReadOnly Packages As String = Path.Combine(Folder, "pkg")
    Public ReadOnly Source As String = Path.Combine(Folder, "source")
    Public ReadOnly ProductFile As String = Path.Combine(Folder, "products.txt")
    Public ReadOnly Exe As String = Path.Combine(Folder, "app.sh")
    Public ReadOnly MsiexecLog As String = Path.Combine(Folder, "msiexec.log")
    Private ReadOnly EventLogFolder As String = Path.Combine(Folder, "eventlog")
    Private ReadOnly StartedMark As String = Path.Combine(Folder, "started")

    Public Sub New()
        Directory.CreateDirectory(Packages)
        Directory.CreateDirectory(Source)
        File.WriteAllText(Path.Combine(Packages, ProductName & ".msi"), "msi")
        File.WriteAllText(Path.Combine(Packages, ProductName & ".msp"), "msp")
        WriteProduct("1.0.7", Source & "\")
        File.WriteAllText(Exe, "#!/bin/sh" & vbLf & "touch '" & StartedMark & "'" & vbLf)
        Process.Start("chmod", "+x " & Exe).WaitForExit()
    End Sub

    Public Sub WriteProduct(Version As String, InstallSource As String)
        File.WriteAllText(ProductFile, String.Join(vbTab, "{6F1C0E4A-0000-4000-8000-000000000001}", ProductName,
                                                   UpgradeCode, Version, InstallSource, ProductName & ".msi") & vbLf)
    End Sub

    ''' <summary>
    ''' Runs SoltaTro.exe with these arguments; During, if given, acts on the window while it runs.
    ''' </summary>
    Public Sub Run(Arguments As String(), Optional During As Action = Nothing)
        Dim Info As New ProcessStartInfo("mono", "SoltaTro.exe " & String.Join(" ", Arguments.Select(Function(A) """" & A & """"))) With {
            .UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        Info.EnvironmentVariables("MONO_EVENTLOG_TYPE") = "local:" & EventLogFolder
        Info.EnvironmentVariables("WINDOWSINSTALLER_PRODUCTS") = ProductFile
        Info.EnvironmentVariables("MSIEXEC_LOG") = MsiexecLog
        Using Program As Process = Process.Start(Info)
            Try
                During?.Invoke()
                Assert.True(Program.WaitForExit(120000), "SoltaTro did not close by itself")
            Finally
                If Not Program.HasExited Then Program.Kill()
            End Try
        End Using
    End Sub

    Public Function MsiexecCalls() As String()
        Return If(File.Exists(MsiexecLog), File.ReadAllLines(MsiexecLog), New String() {})
    End Function

    Public Function Started() As Boolean
        ' The script runs on its own after SoltaTro has closed.
        Dim Limit As Date = Now.AddSeconds(5)
        Do Until File.Exists(StartedMark) OrElse Now > Limit
            Threading.Thread.Sleep(100)
        Loop
        Return File.Exists(StartedMark)
    End Function

    ''' <summary>
    ''' The entries of SoltaTro in the Application log, read as EventLog reads them, as "Type: Message".
    ''' </summary>
    Public Function LogEntries() As String()
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & EventLogFolder)
        Try
            Using Log As New EventLog("Application")
                Return Log.Entries.Cast(Of EventLogEntry)().Where(Function(E) E.Source = "SoltaTro").
                    Select(Function(E) E.EntryType.ToString() & ": " & E.Message).ToArray()
            End Using
        Finally
            Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Waits up to Seconds for a window whose title matches Pattern; returns its id, or Nothing.
    ''' </summary>
    Public Shared Function FindWindow(Pattern As String, Optional Seconds As Integer = 30) As String
        Dim Limit As Date = Now.AddSeconds(Seconds)
        Do
            Using Search As Process = Process.Start(New ProcessStartInfo("xdotool", "search --name """ & Pattern & """") With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
                Dim Found As String = Search.StandardOutput.ReadToEnd().Trim()
                Search.WaitForExit()
                If Found.Length > 0 Then Return Found.Split(ControlChars.Lf)(0)
            End Using
            Threading.Thread.Sleep(250)
        Loop While Now < Limit
        Return Nothing
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Folder, True)
    End Sub
End Class
