Imports System.IO
Imports Xunit
Imports SoltaTro.WI

''' <summary>
''' The WI queries, in this process, against a product file of the test's own.
''' </summary>
Public Class Queries
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance for each test, so each test gets a fresh Scenario folder whose
    ''' product file already holds version 1.0.7 with the install source followed by a backslash.
    ''' </summary>
    Private ReadOnly Product As New Scenario()
    ''' <summary>
    ''' The file name matches the PackageName column that Scenario writes, so this is the file the
    ''' presence check looks for in the install source.
    ''' </summary>
    Private ReadOnly Package As String = Path.Combine(Product.Source, "PRIRORIOService.msi")

    Public Sub New()
        ' The stub Installer reads this variable when it is constructed, so the queries run in
        ' this process see this test's product file.
        Environment.SetEnvironmentVariable("WINDOWSINSTALLER_PRODUCTS", Product.ProductFile)
        File.WriteAllText(Package, "msi")
    End Sub

    <Fact>
    Public Sub InstalledProductAndFileVersionsAreAnswered()
        Product.WriteProduct("2.5.31", Product.Source & "\")
        ' In the padded form each part becomes four digits, and a three-part version puts its last
        ' part in the fourth slot: 2.5.31 gives 0002.0005.0000.0031.
        Assert.Equal("0002.0005.0000.0031", GetMWIInstalledProductVersion(Scenario.ProductName, Scenario.UpgradeCode))
        Assert.Equal("2.5.31", GetMWIInstalledProductVersion(Scenario.ProductName, Scenario.UpgradeCode, False))
        ' The backslash stored after the folder is not part of the answer.
        Assert.Equal(Product.Source, GetMWIInstalledProductInstallSource(Scenario.ProductName, Scenario.UpgradeCode))
        Assert.True(IsMWIProductPackagePresent(Scenario.ProductName, Scenario.UpgradeCode))
        ' This assembly's file version is 1.2.3.4; the plain form leaves out the third part.
        Dim Tests As String = GetType(Queries).Assembly.Location
        Assert.Equal("0001.0002.0003.0004", GetMWIInstalledExeVersion(Tests))
        Assert.Equal("1.2.4", GetMWIInstalledExeVersion(Tests, False))
    End Sub

    <Fact>
    Public Sub ThreePartAndMissingFileVersions()
        ' xunit.core.dll's file version is 2.9.3; a file without a version answers empty.
        Dim Xunit As String = GetType(FactAttribute).Assembly.Location
        Assert.Equal("0002.0009.0000.0003", GetMWIInstalledExeVersion(Xunit))
        Assert.Equal("2.9.3", GetMWIInstalledExeVersion(Xunit, False))
        Assert.Equal("", GetMWIInstalledExeVersion(Package))
    End Sub

    <Fact>
    Public Sub InstallSourceWithoutTrailingBackslashIsKept()
        Product.WriteProduct("1.0.7", Product.Source)
        Assert.Equal(Product.Source, GetMWIInstalledProductInstallSource(Scenario.ProductName, Scenario.UpgradeCode))
        Assert.True(IsMWIProductPackagePresent(Scenario.ProductName, Scenario.UpgradeCode))
    End Sub

    <Fact>
    Public Sub MissingPackageIsNotPresent()
        ' Only the package is removed and the product stays listed, so the false answer comes from
        ' the missing file alone.
        File.Delete(Package)
        Assert.False(IsMWIProductPackagePresent(Scenario.ProductName, Scenario.UpgradeCode))
    End Sub

    <Fact>
    Public Sub VersionWithTwoPartsAnswersEmptyWhenPadded()
        Product.WriteProduct("2.5", Product.Source)
        ' A two-part version has no padded form, so the padded query answers empty while the plain
        ' one passes the version through unchanged.
        Assert.Equal("", GetMWIInstalledProductVersion(Scenario.ProductName, Scenario.UpgradeCode))
        Assert.Equal("2.5", GetMWIInstalledProductVersion(Scenario.ProductName, Scenario.UpgradeCode, False))
    End Sub

    <Fact>
    Public Sub UnknownProductOrUpgradeCodeAnswersNothing()
        ' One query pairs the right name with an upgrade code absent from the product file, and
        ' the other pairs the right code with another name; neither pair finds the product.
        For Each Query In {(Scenario.ProductName, "{00000000-0000-0000-0000-000000000000}"), ("Altro", Scenario.UpgradeCode)}
            Assert.Equal("", GetMWIInstalledProductVersion(Query.Item1, Query.Item2))
            Assert.Equal("", GetMWIInstalledProductInstallSource(Query.Item1, Query.Item2))
            Assert.False(IsMWIProductPackagePresent(Query.Item1, Query.Item2))
        Next
    End Sub

    <Fact>
    Public Sub WithoutInstalledProductMsiIsInstalledFromItsFolder()
        ' Without the product file the stub lists no products, so the update takes the path for a
        ' product that is not installed.
        File.Delete(Product.ProductFile)
        Environment.SetEnvironmentVariable("MSIEXEC_LOG", Product.MsiexecLog)
        Try
            Dim Msi As String = Product.Packages & "\PRIRORIOService.msi"
            ' The MSI is installed with /i straight from the folder it was given, with nothing
            ' copied into an install source.
            Assert.True(InstallaAggiornamento(Scenario.ProductName, Scenario.UpgradeCode, Msi))
            ' msiexec fails on a package it can't open, and so does the install.
            File.Delete(Msi)
            Assert.False(InstallaAggiornamento(Scenario.ProductName, Scenario.UpgradeCode, Msi))
            ' The failed call is still recorded, so both attempts appear with the same arguments.
            Assert.Equal({"/qb /promptrestart /i " & Msi, "/qb /promptrestart /i " & Msi}, Product.MsiexecCalls())
        Finally
            ' The variable belongs to the whole process, so it is cleared even when an assertion
            ' fails.
            Environment.SetEnvironmentVariable("MSIEXEC_LOG", Nothing)
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Cleared before the folder is deleted, so no later Installer in this process reads a
        ' product file that is gone.
        Environment.SetEnvironmentVariable("WINDOWSINSTALLER_PRODUCTS", Nothing)
        Product.Dispose()
    End Sub
End Class
