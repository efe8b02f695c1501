Imports System.IO
Imports Xunit

''' <summary>
''' The built SoltaTro.exe run as a user runs it. Each run takes at least 22 s,
''' the program's own waits.
''' </summary>
Public Class Runs
    ''' <summary>
    ''' Padded versions as the program takes them on its command line, between the packages folder
    ''' and the application to start.
    ''' </summary>
    Private Const V7 As String = "0001.0000.0000.0007"
    Private Const V8 As String = "0001.0000.0000.0008"
    Private Const V11 As String = "0001.0000.0000.0011"

    ''' <summary>
    ''' Expected msiexec arguments name the package inside the install source, because the program
    ''' copies it there first; /i goes with the .msi and /p with the .msp.
    ''' </summary>
    Private Shared Function Installed(Run As Scenario, Package As String) As String
        Return "/qb /promptrestart " & Package & " " & Run.Source & "\PRIRORIOService." & If(Package = "/i", "msi", "msp")
    End Function

    <Fact>
    Public Sub NewerMsiAndMspAreBothInstalled()
        Using Run As New Scenario()
            ' As the cases in this class show, the MSI is installed when the second version is
            ' above the first, and the patch when the third is above both; here 7 < 8 < 11, so
            ' both are installed.
            Run.Run({Run.Packages, V7, V8, V11, Run.Exe},
                    Sub()
                        For Each Label In {"Ricerca versioni " & V7, "Installazione MSI " & V8, "Installazione MSP " & V11, "Avvio PRIRORIOService"}
                            ' The patterns are anchored, so each window title must equal its label
                            ' exactly.
                            Assert.NotNull(Scenario.FindWindow("^" & Label & "$", 10))
                        Next
                    End Sub)
            Assert.Equal({Installed(Run, "/i"), Installed(Run, "/p")}, Run.MsiexecCalls())
            Assert.Equal("msi", File.ReadAllText(Path.Combine(Run.Source, "PRIRORIOService.msi")))
            Assert.Equal("msp", File.ReadAllText(Path.Combine(Run.Source, "PRIRORIOService.msp")))
            Assert.True(Run.Started())
            Dim Log As String() = Run.LogEntries()
            Assert.Equal("Information: Procedura di aggiornamento avviata", Log.First())
            Assert.Contains("Information: Exe presente", Log)
            Assert.Equal("Information: Procedura di aggiornamento terminata", Log.Last())
        End Using
        ' Unpadded versions are ordered by the numbers in their parts, not as text.
        Using Run As New Scenario()
            ' Numerically 1.10.9 is above 1.9.0 and 1.10.10 is above 1.10.9, although as text both
            ' comparisons go the other way; both packages must still be installed.
            Run.Run({Run.Packages, "1.9.0", "1.10.9", "1.10.10", Run.Exe})
            Assert.Equal({Installed(Run, "/i"), Installed(Run, "/p")}, Run.MsiexecCalls())
        End Using
    End Sub

    <Fact>
    Public Sub MspNotNewerThanMsiInstallsMsiOnly()
        Using Run As New Scenario()
            Run.Run({Run.Packages, V7, V8, V8, Run.Exe})
            ' Both versions are V8, so the patch is not above the MSI and only /i is called.
            Assert.Equal({Installed(Run, "/i")}, Run.MsiexecCalls())
            ' A package that is not installed is not copied into the install source either.
            Assert.False(File.Exists(Path.Combine(Run.Source, "PRIRORIOService.msp")))
            Assert.True(Run.Started())
        End Using
    End Sub

    <Fact>
    Public Sub MsiNotNewerAppliesPatchOnly()
        Using Run As New Scenario()
            ' The MSI version only equals the first version, so it is skipped, while V11 is above
            ' both and brings in the patch.
            Run.Run({Run.Packages, V8, V8, V11, Run.Exe})
            Assert.Equal({Installed(Run, "/p")}, Run.MsiexecCalls())
            Assert.False(File.Exists(Path.Combine(Run.Source, "PRIRORIOService.msi")))
            Assert.True(Run.Started())
        End Using
        ' A patch already in the install source is applied from there.
        Using Run As New Scenario()
            ' The install source is now the packages folder itself, so the patch is applied from
            ' there without a copy.
            Run.WriteProduct("1.0.8", Run.Packages & "\")
            Run.Run({Run.Packages, V8, V8, V11, Run.Exe})
            Assert.Equal({"/qb /promptrestart /p " & Run.Packages & "\PRIRORIOService.msp"}, Run.MsiexecCalls())
        End Using
    End Sub

    <Fact>
    Public Sub NothingNewerInstallsNothingAndStartsExe()
        Using Run As New Scenario()
            ' The MSI at V8 is below V11 and the patch at V11 only equals it, so neither is
            ' installed.
            Run.Run({Run.Packages, V11, V8, V11, Run.Exe})
            Assert.Empty(Run.MsiexecCalls())
            Assert.Empty(Directory.GetFiles(Run.Source))
            Assert.True(Run.Started())
        End Using
    End Sub

    <Fact>
    Public Sub EmptyExeStartsNothingAndLogsError()
        Using Run As New Scenario()
            ' Scenario.Run quotes the empty last argument, so the program still receives five
            ' arguments and logs the empty name between quotes.
            Run.Run({Run.Packages, V11, V8, V11, ""})
            Assert.False(Run.Started())
            Assert.Contains("Error: ExeApp mancante =''", Run.LogEntries())
        End Using
    End Sub

    <Fact>
    Public Sub OtherArgumentCountDoesNothing()
        Using Run As New Scenario()
            Dim Watch As Stopwatch = Stopwatch.StartNew()
            ' With four arguments instead of five, the program skips its waits and logs only its
            ' start and end.
            Run.Run({Run.Packages, V7, V8, V11})
            Assert.True(Watch.Elapsed.TotalSeconds < 7, "the window should close without waiting")
            Assert.Empty(Run.MsiexecCalls())
            Assert.Equal({"Information: Procedura di aggiornamento avviata", "Information: Procedura di aggiornamento terminata"}, Run.LogEntries())
        End Using
    End Sub

    <Fact>
    Public Sub MissingPackageShowsErrorAndInstallsNothing()
        Using Run As New Scenario()
            ' Without the MSI the run stops at a message box and cannot end until the box is
            ' dismissed.
            File.Delete(Path.Combine(Run.Packages, "PRIRORIOService.msi"))
            Run.Run({Run.Packages, V7, V8, V11, Run.Exe},
                    Sub()
                        ' The message box carries the program's title; Return presses its OK button.
                        Dim Box As String = Scenario.FindWindow("^SoltaTro$")
                        Assert.NotNull(Box)
                        Process.Start("xdotool", "key --window " & Box & " Return").WaitForExit()
                    End Sub)
            Assert.Empty(Run.MsiexecCalls())
            Assert.Empty(Directory.GetFiles(Run.Source))
            Assert.Equal("Information: Procedura di aggiornamento terminata", Run.LogEntries().Last())
        End Using
    End Sub

    <Fact>
    Public Sub EntriesOfEachRunStayInTheLog()
        Using Run As New Scenario()
            ' Each run with the wrong number of arguments logs two entries, and the second run
            ' adds its pair after the first, giving four.
            Run.Run({})
            Run.Run({Run.Packages})
            Assert.Equal(4, Run.LogEntries().Length)
        End Using
    End Sub
End Class
