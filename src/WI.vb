' Finds an installed Windows Installer product through the WindowsInstaller.Installer COM object.
' The product must match both its InstalledProductName and its UpgradeCode, and the code reads its
' version, install source or cached package from that match. The two install functions copy a
' package or patch into the product's recorded install source, run msiexec on it, wait for it to
' end and judge success by its exit code. The query functions turn any exception into an empty
' string or False. GetMWIInstalledExeVersion has no handler, so its errors reach the caller.
Imports System.IO
Imports Microsoft.Win32
Imports WindowsInstaller


<HideModuleName()> _
Public Module WI

    ''' <summary>
    ''' Expands environment variables and strips one trailing backslash, so callers can append "\"
    ''' &amp; name without doubling it. For example "C:\Src\" becomes "C:\Src". An empty string
    ''' comes back empty.
    ''' </summary>
    Private Function NormalizzaPercorso(ByVal Percorso As String) As String
        Dim Value As String = System.Environment.ExpandEnvironmentVariables(Percorso)
        If Right(Value, 1) <> "\" Then
            Return Value
        Else
            Return Left(Value, Len(Value) - 1)
        End If
    End Function
    Public Function GetMWIInstalledProductVersion(ByVal InstalledProductName As String, _
                                                  ByVal UpdateCode As String, _
                                                  Optional ByVal StringaEstesa As Boolean = True) As String


        ' The first product whose name and upgrade code both match decides the result. If none
        ' matches, or any COM or parse error occurs, the result is an empty string.
        Try
            Dim Installer_ As Installer = CreateObject("WindowsInstaller.Installer")
            ' Sets the installer UI level to none, so the queries show no Windows Installer
            ' interface.
            Installer_.UILevel = MsiUILevel.msiUILevelNone
            Dim i As Integer
            For i = 0 To Installer_.Products.Count - 1
                Dim ProductCode As String = Installer_.Products(i)
                If Installer_.ProductInfo(ProductCode, "InstalledProductName") = InstalledProductName Then
                    ' A product with the right name but a different upgrade code is skipped. This
                    ' lets two products that share a display name be told apart.
                    Dim Session_ As Session = Installer_.OpenProduct(ProductCode)
                    If Not Session_ Is Nothing Then
                        Dim Upgrade As String = Session_.ProductProperty("UpgradeCode")
                        If Upgrade = UpdateCode Then
                            Dim VV() As String = Split(Installer_.ProductInfo(ProductCode, "VersionString"), ".")
                            If StringaEstesa Then
                                ' Pads each part to four digits and inserts a zero third field.
                                ' For example "1.2.3" becomes "0001.0002.0000.0003", the same
                                ' layout as GetMWIInstalledExeVersion. A version with fewer than
                                ' three parts throws, and the Catch turns that into an empty
                                ' result.
                                Return Integer.Parse(VV(0)).ToString("0000") & "." & Integer.Parse(VV(1)).ToString("0000") & ".0000." & Integer.Parse(VV(2)).ToString("0000")
                            Else
                                ' Splitting and then joining on "." gives back the VersionString
                                ' unchanged.
                                Return Join(VV, ".")
                            End If
                        End If
                    End If
                End If
            Next
            Return String.Empty
        Catch ex As Exception
            Return String.Empty
        End Try

    End Function

    Public Function GetMWIInstalledProductInstallSource(ByVal InstalledProductName As String, ByVal UpdateCode As String) As String
        Try
            Dim Installer_ As Installer = CreateObject("WindowsInstaller.Installer")
            Installer_.UILevel = MsiUILevel.msiUILevelNone
            Dim i As Integer
            For i = 0 To Installer_.Products.Count - 1
                Dim ProductCode As String = Installer_.Products(i)
                If Installer_.ProductInfo(ProductCode, "InstalledProductName") = InstalledProductName Then
                    Dim Session_ As Session = Installer_.OpenProduct(ProductCode)
                    If Not Session_ Is Nothing Then
                        Dim Upgrade As String = Session_.ProductProperty("UpgradeCode")
                        If Upgrade = UpdateCode Then
                            ' Returns the install source without its trailing backslash.
                            ' CopiaNellaSorgente relies on this when it appends the file name.
                            Return NormalizzaPercorso(Installer_.ProductInfo(ProductCode, "InstallSource"))
                        End If
                    End If
                End If
            Next
            Return String.Empty
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    Public Function GetMWIInstalledExeVersion(File As String, Optional ByVal StringaEstesa As Boolean = True) As String
        Dim Installer_ As Installer = CreateObject("WindowsInstaller.Installer")
        Installer_.UILevel = MsiUILevel.msiUILevelNone
        ' Missing.Value leaves the optional second argument of FileVersion unset.
        Dim Value As String = Installer_.FileVersion(File, System.Reflection.Missing.Value)
        Dim VV() As String = Split(Value, ".")
        Installer_ = Nothing
        If UBound(VV) = 3 Then
            If StringaEstesa Then
                Return Integer.Parse(VV(0)).ToString("0000") & "." & Integer.Parse(VV(1)).ToString("0000") & "." & Integer.Parse(VV(2)).ToString("0000") & "." & Integer.Parse(VV(3)).ToString("0000")
            Else
                Return Integer.Parse(VV(0)).ToString & "." & Integer.Parse(VV(1)).ToString & "." & Integer.Parse(VV(3)).ToString
            End If
        ElseIf UBound(VV) = 2 Then
            If StringaEstesa Then
                Return Integer.Parse(VV(0)).ToString("0000") & "." & Integer.Parse(VV(1)).ToString("0000") & ".0000." & Integer.Parse(VV(2)).ToString("0000")
            Else
                Return Join(VV, ".")
            End If
        Else
            ' Any other number of parts, including an empty string, is returned as read.
            Return Value
        End If
    End Function

    ' msiexec's success codes: 0, and 1641 or 3010 when a restart completes the install.
    Private Function MsiexecRiuscito(ByVal ExitCode As Integer) As Boolean
        Return ExitCode = 0 OrElse ExitCode = 1641 OrElse ExitCode = 3010
    End Function

    ' With a known install source, the package is copied there, overwriting any file of the same
    ' name, and installed from that folder; else it is installed from where it is.
    Private Function CopiaNellaSorgente(ByVal InstalledProductName As String, _
                                        ByVal UpdateCode As String, _
                                        ByVal PackagePath As String) As String
        Dim Source As String = GetMWIInstalledProductInstallSource(InstalledProductName, UpdateCode)
        If Source.Length > 0 Then
            Source &= "\" & System.IO.Path.GetFileName(PackagePath)
            ' StrComp with CompareMethod.Text ignores case. If the package already sits in the
            ' source folder, it is not copied onto itself.
            If StrComp(Source, PackagePath, CompareMethod.Text) <> 0 Then
                ' A failed copy throws to the calling install function, which shows the message
                ' and returns False.
                System.IO.File.Copy(PackagePath, Source, True)
            Else
                Source = PackagePath
            End If
        Else
            Source = PackagePath
        End If
        Return Source
    End Function

    Public Function InstallaAggiornamento(ByVal InstalledProductName As String, _
                                          ByVal UpdateCode As String, _
                                          ByVal PackagePath As String) As Boolean
        Try
            Dim Source As String = CopiaNellaSorgente(InstalledProductName, UpdateCode, PackagePath)

            ' /qb gives basic UI, /promptrestart asks before rebooting, and /i installs the
            ' package. The path is quoted so spaces in it survive.
            Dim p As Process = Process.Start("msiexec.exe", "/qb /promptrestart /i """ & Source & """")
            ' Blocks the caller until msiexec exits, since ExitCode is only available after that.
            p.WaitForExit()
            Return MsiexecRiuscito(p.ExitCode)
        Catch ex As Exception
            ' The error is shown to the user, so callers only see False.
            MessageBox.Show(ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function


    Public Function InstallaPatch(ByVal InstalledProductName As String, _
                                  ByVal UpdateCode As String, _
                                  ByVal PatchPath As String) As Boolean
        Try
            Dim Source As String = CopiaNellaSorgente(InstalledProductName, UpdateCode, PatchPath)
            ' /p applies the patch to the installed product. The other switches match
            ' InstallaAggiornamento.
            Dim p As Process = Process.Start("msiexec.exe", "/qb /promptrestart /p """ & Source & """")
            p.WaitForExit()
            Return MsiexecRiuscito(p.ExitCode)
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    Public Function IsMWIProductPackagePresent(ByVal InstalledProductName As String, _
                                               ByVal UpdateCode As String) As Boolean
        Try
            Dim Installer_ As Installer = CreateObject("WindowsInstaller.Installer")
            Installer_.UILevel = MsiUILevel.msiUILevelNone
            Dim i As Integer
            For i = 0 To Installer_.Products.Count - 1
                Dim ProductCode As String = Installer_.Products(i)
                If Installer_.ProductInfo(ProductCode, "InstalledProductName") = InstalledProductName Then
                    Dim Session_ As Session = Installer_.OpenProduct(ProductCode)
                    If Not Session_ Is Nothing Then
                        Dim Upgrade As String = Session_.ProductProperty("UpgradeCode")
                        If Upgrade = UpdateCode Then
                            Dim PackageName As String = Installer_.ProductInfo(ProductCode, "PackageName")
                            ' Builds the path of the product's package file inside its recorded
                            ' install source.
                            Dim Source As String = NormalizzaPercorso(Installer_.ProductInfo(ProductCode, "InstallSource")) & "\" & PackageName
                            ' A missing file does not end the search. A later product with the
                            ' same name and upgrade code can still return True.
                            If System.IO.File.Exists(Source) Then
                                Return True
                            End If
                        End If
                    End If
                End If
            Next
            Return False
        Catch ex As Exception
            ' Any COM error counts as the package not being present.
            Return False
        End Try
    End Function
End Module
