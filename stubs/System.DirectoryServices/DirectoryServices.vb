' Stand-in for System.DirectoryServices, built where the program is not built on Windows: the
' domain's directory cannot run here, and Mono's System.DirectoryServices cannot bind the
' serverless path "LDAP://RootDSE". The directory is the LDIF file that the DIRECTORY_LDIF variable
' names; its entry with the empty DN is the RootDSE. Only the members that the program calls are here.

Public Enum SearchScope
    Base
    OneLevel
    Subtree
End Enum

''' <summary>The values of one attribute. Value is the first of them.</summary>
Public Class PropertyValueCollection
    Inherits List(Of String)

    Public ReadOnly Property Value As Object
        Get
            Return FirstOrDefault()
        End Get
    End Property
End Class

''' <summary>The attributes of an entry or a search result by name, without regard to case.</summary>
Public Class PropertyCollection
    Inherits Dictionary(Of String, PropertyValueCollection)

    Public Sub New()
        MyBase.New(StringComparer.OrdinalIgnoreCase)
    End Sub

    Public Function Contains(ByVal propertyName As String) As Boolean
        Return ContainsKey(propertyName)
    End Function

    ' The entries of the LDIF file, each with its DN as distinguishedName. Lines are
    ' "attribute: value"; a blank line ends an entry and "#" starts a comment.
    Friend Shared Function ReadDirectory() As List(Of PropertyCollection)
        Dim Entries As New List(Of PropertyCollection)
        Dim Entry As PropertyCollection = Nothing
        For Each Line As String In File.ReadAllLines(Environment.GetEnvironmentVariable("DIRECTORY_LDIF"))
            If Line.Trim() = "" Then
                Entry = Nothing
            ElseIf Not Line.StartsWith("#") Then
                Dim Name As String = Line.Substring(0, Line.IndexOf(":"c))
                If Name.Equals("dn", StringComparison.OrdinalIgnoreCase) Then
                    Entry = New PropertyCollection
                    Entries.Add(Entry)
                    Name = "distinguishedName"
                End If
                If Not Entry.ContainsKey(Name) Then Entry(Name) = New PropertyValueCollection
                Entry(Name).Add(Line.Substring(Line.IndexOf(":"c) + 1).Trim())
            End If
        Next
        Return Entries
    End Function
End Class

''' <summary>An entry of the directory: "LDAP://RootDSE", or "LDAP://" and a DN.</summary>
Public Class DirectoryEntry
    Friend ReadOnly DistinguishedName As String

    Public Sub New(ByVal path As String)
        DistinguishedName = path.Substring("LDAP://".Length)
        If DistinguishedName.Equals("RootDSE", StringComparison.OrdinalIgnoreCase) Then DistinguishedName = ""
    End Sub

    Public ReadOnly Property Properties As PropertyCollection
        Get
            Dim Found As PropertyCollection = PropertyCollection.ReadDirectory().Find(Function(e) String.Equals(CStr(e("distinguishedName").Value), DistinguishedName, StringComparison.OrdinalIgnoreCase))
            If Found Is Nothing Then Throw New InvalidOperationException("There is no such object on the server.")
            Return Found
        End Get
    End Property
End Class

Public Class SortOption
    Public Property PropertyName As String
End Class

Public Class SearchResult
    Public ReadOnly Property Properties As New PropertyCollection
End Class

''' <summary>Finds the entries under an entry that pass a filter of one test, "(attribute=value)".</summary>
Public Class DirectorySearcher
    Private ReadOnly SearchRoot As DirectoryEntry
    Public Property PageSize As Integer
    Public Property SearchScope As SearchScope = SearchScope.Subtree
    Public Property Filter As String
    Public ReadOnly Property Sort As New SortOption
    Public ReadOnly Property PropertiesToLoad As New StringCollection

    Public Sub New(ByVal searchRoot As DirectoryEntry)
        Me.SearchRoot = searchRoot
    End Sub

    ' Values compare without regard to case. The results are sorted by Sort.PropertyName and carry
    ' the attributes named in PropertiesToLoad, or all of them where it names none.
    Public Function FindAll() As List(Of SearchResult)
        Dim Test As Match = Regex.Match(Filter, "^\(([^=()]+)=([^()]*)\)$")
        If Not Test.Success Then Throw New ArgumentException("The search filter is invalid.")
        Dim Attribute As String = Test.Groups(1).Value
        Dim Wanted As String = Test.Groups(2).Value
        Dim Results As New List(Of SearchResult)
        For Each Entry As PropertyCollection In PropertyCollection.ReadDirectory().
                Where(Function(e) InScope(CStr(e("distinguishedName").Value)) AndAlso e.Contains(Attribute) AndAlso e(Attribute).Exists(Function(v) v.Equals(Wanted, StringComparison.OrdinalIgnoreCase))).
                OrderBy(Function(e) If(e.Contains(Sort.PropertyName), CStr(e(Sort.PropertyName).Value), ""), StringComparer.OrdinalIgnoreCase)
            Dim Result As New SearchResult
            For Each Name As String In Entry.Keys
                If PropertiesToLoad.Count = 0 OrElse PropertiesToLoad.Cast(Of String)().Contains(Name, StringComparer.OrdinalIgnoreCase) Then Result.Properties(Name) = Entry(Name)
            Next
            Results.Add(Result)
        Next
        Return Results
    End Function

    Private Function InScope(ByVal name As String) As Boolean
        Dim Root As String = SearchRoot.DistinguishedName
        If name.Equals(Root, StringComparison.OrdinalIgnoreCase) Then Return SearchScope = SearchScope.Base OrElse SearchScope = SearchScope.Subtree
        If SearchScope = SearchScope.Base OrElse Not name.EndsWith("," & Root, StringComparison.OrdinalIgnoreCase) Then Return False
        Return SearchScope = SearchScope.Subtree OrElse Not name.Substring(0, name.Length - Root.Length - 1).Contains(",")
    End Function
End Class
