' Stand-in for the Windows Installer automation interface (CreateObject("WindowsInstaller.Installer")),
' which is part of Windows. It installs nothing: the installed products are read from the
' tab-separated file named by WINDOWSINSTALLER_PRODUCTS, one product a line:
' ProductCode, InstalledProductName, UpgradeCode, VersionString, InstallSource, PackageName.
' Only the members that SoltaTro calls are here; the project's RootNamespace makes the namespace
' WindowsInstaller.
Imports System.IO

Public Enum MsiUILevel
    msiUILevelNone = 2
End Enum

Public Class Installer
    Private ReadOnly mProducts As New List(Of String())

    Public Sub New()
        Dim ProductFile As String = Environment.GetEnvironmentVariable("WINDOWSINSTALLER_PRODUCTS")
        If String.IsNullOrEmpty(ProductFile) OrElse Not File.Exists(ProductFile) Then Return
        For Each Line As String In File.ReadAllLines(ProductFile)
            Dim Fields() As String = Line.Split(ControlChars.Tab)
            If Fields.Length = 6 Then mProducts.Add(Fields)
        Next
    End Sub

    Public Property UILevel As MsiUILevel

    Public ReadOnly Property Products As StringList
        Get
            Return New StringList(mProducts.Select(Function(Fields) Fields(0)).ToList())
        End Get
    End Property

    Private Function Product(ProductCode As String) As String()
        Dim Fields() As String = mProducts.Find(Function(Row) Row(0) = ProductCode)
        If Fields Is Nothing Then Throw New ArgumentException("Unknown product: " & ProductCode)
        Return Fields
    End Function

    Public Function ProductInfo(ProductCode As String, Attribute As String) As String
        Dim Fields() As String = Product(ProductCode)
        Select Case Attribute
            Case "InstalledProductName" : Return Fields(1)
            Case "VersionString" : Return Fields(3)
            Case "InstallSource" : Return Fields(4)
            Case "PackageName" : Return Fields(5)
            Case Else : Throw New ArgumentException("Unknown property: " & Attribute)
        End Select
    End Function

    Public Function OpenProduct(ProductCode As String) As Session
        Return New Session(Product(ProductCode)(2))
    End Function

    ''' <summary>
    ''' The Language argument is ignored and the version is always returned, whereas the Windows
    ''' Installer method returns the file's language when that argument is given.
    ''' </summary>
    Public Function FileVersion(Path As String, Optional Language As Object = Nothing) As String
        Return If(FileVersionInfo.GetVersionInfo(Path).FileVersion, String.Empty)
    End Function
End Class

Public Class Session
    Private ReadOnly mUpgradeCode As String

    Friend Sub New(UpgradeCode As String)
        mUpgradeCode = UpgradeCode
    End Sub

    ''' <summary>
    ''' Only UpgradeCode is answered and every other name gives an empty string, whereas a Windows
    ''' Installer session reads any property of the product.
    ''' </summary>
    Public Function ProductProperty(Name As String) As String
        Return If(Name = "UpgradeCode", mUpgradeCode, String.Empty)
    End Function
End Class

Public Class StringList
    Private ReadOnly mItems As List(Of String)

    Friend Sub New(Items As List(Of String))
        mItems = Items
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return mItems.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(Index As Integer) As String
        Get
            Return mItems(Index)
        End Get
    End Property
End Class
