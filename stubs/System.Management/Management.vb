' Stand-in for System.Management (WMI), built where the program is not built on Windows: Windows'
' WMI service cannot run here, and Mono's System.Management throws NotImplementedException. Each
' machine's WMI is one repository file, NAME.xml, in the folder that the WMI_REPOSITORY variable
' names; "localhost.xml" is the local machine. It holds the machine's classes and their instances,
' which WQL queries read as WMI does. Only the members that the program calls are here.

''' <summary>Connection settings of a scope. The repository files need none.</summary>
Public Class ConnectionOptions
End Class

''' <summary>Options of a search. Results are read as they are enumerated either way.</summary>
Public Class EnumerationOptions
    Public Property ReturnImmediately As Boolean
End Class

''' <summary>An error that WMI reports, such as a name it does not know or a query it cannot read.</summary>
Public Class ManagementException
    Inherits Exception

    Friend Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class

''' <summary>The WMI of one machine, picked by the path \\NAME\root\cimv2.</summary>
Public Class ManagementScope
    Private ReadOnly Machine As String
    Friend Classes As List(Of ManagementClass)

    Public Sub New(ByVal path As String)
        Machine = path.TrimStart("\"c).Split("\"c)(0)
    End Sub

    Public Sub New(ByVal path As String, ByVal options As ConnectionOptions)
        Me.New(path)
    End Sub

    Public ReadOnly Property IsConnected As Boolean
        Get
            Return Classes IsNot Nothing
        End Get
    End Property

    ' Reads the machine's repository. A machine that has none cannot be reached, as a machine off
    ' the network cannot.
    Public Sub Connect()
        Dim Name As String = Machine
        If Name = "." OrElse String.Equals(Name, Environment.MachineName, StringComparison.OrdinalIgnoreCase) Then Name = "localhost"
        Dim Folder As String = Environment.GetEnvironmentVariable("WMI_REPOSITORY")
        Dim Repository As String = Nothing
        If Folder <> "" AndAlso Directory.Exists(Folder) Then
            Repository = Directory.GetFiles(Folder, "*.xml").FirstOrDefault(Function(f) String.Equals(Path.GetFileNameWithoutExtension(f), Name, StringComparison.OrdinalIgnoreCase))
        End If
        If Repository Is Nothing Then Throw New Runtime.InteropServices.COMException("The RPC server is unavailable.")
        Classes = XDocument.Load(Repository).Root.<class>.Select(Function(c) New ManagementClass(c)).ToList()
    End Sub

    ' The class of that name, without regard to case, or Nothing.
    Friend Function FindClass(ByVal className As String) As ManagementClass
        Return Classes.Find(Function(c) String.Equals(c.ClassName, className, StringComparison.OrdinalIgnoreCase))
    End Function
End Class

Public Class ObjectQuery
    Friend ReadOnly QueryString As String

    Public Sub New(ByVal query As String)
        QueryString = query
    End Sub
End Class

Public Class SelectQuery
    Inherits ObjectQuery

    Public Sub New(ByVal query As String)
        MyBase.New(query)
    End Sub
End Class

''' <summary>A class definition or an instance: its properties, and their values by name.</summary>
Public Class ManagementBaseObject
    Friend ClassName As String
    Public ReadOnly Property Properties As New PropertyDataCollection

    ' "__CLASS" is the name of the class; any other name is a property.
    Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
        Get
            If String.Equals(propertyName, "__CLASS", StringComparison.OrdinalIgnoreCase) Then Return ClassName
            Return Properties(propertyName).Value
        End Get
    End Property
End Class

Public Class ManagementObject
    Inherits ManagementBaseObject
End Class

''' <summary>A class of the repository: its qualifiers, its properties with no values, and its instances.</summary>
Public Class ManagementClass
    Inherits ManagementObject

    Public ReadOnly Property Qualifiers As New PropertyDataCollection
    Friend ReadOnly Instances As New List(Of ManagementObject)

    ' Binds to the class of that name on the local machine.
    Public Sub New(ByVal path As String)
        Dim Scope As New ManagementScope("\\.\root\cimv2")
        Scope.Connect()
        Dim Found As ManagementClass = Scope.FindClass(path)
        If Found Is Nothing Then Throw New ManagementException("Not found")
        ClassName = Found.ClassName
        Properties.Items.AddRange(Found.Properties.Items)
        Qualifiers.Items.AddRange(Found.Qualifiers.Items)
    End Sub

    ' Reads <class name="..."> with its <qualifier>, <property> and <instance> elements. An instance
    ' holds one element a value, named after its property, repeated for each item of an array.
    Friend Sub New(ByVal definition As XElement)
        ClassName = definition.@name
        For Each Qualifier As XElement In definition.<qualifier>
            Qualifiers.Items.Add(New PropertyData(Qualifier.@name, ToValue(Qualifier.Value, Qualifier.@type), False))
        Next
        AddProperties(Me, definition, New XElement("instance"))
        For Each Values As XElement In definition.<instance>
            Dim Instance As New ManagementObject With {.ClassName = ClassName}
            AddProperties(Instance, definition, Values)
            Instances.Add(Instance)
        Next
    End Sub

    Private Shared Sub AddProperties(ByVal target As ManagementBaseObject, ByVal definition As XElement, ByVal values As XElement)
        For Each Prop As XElement In definition.<property>
            Dim CimType As String = Prop.@type
            Dim Items As Object() = values.Elements(Prop.@name).Select(Function(v) ToValue(v.Value, CimType)).ToArray()
            Dim IsArray As Boolean = Prop.@array = "true"
            target.Properties.Items.Add(New PropertyData(Prop.@name, If(IsArray AndAlso Items.Length > 0, Items, Items.FirstOrDefault()), IsArray))
        Next
    End Sub

    Private Shared Function ToValue(ByVal text As String, ByVal cimType As String) As Object
        Select Case cimType
            Case "boolean"
                Return Boolean.Parse(text)
            Case "real32", "real64"
                Return Double.Parse(text, CultureInfo.InvariantCulture)
            Case "string", "datetime"
                Return text
            Case Else
                Return Long.Parse(text, CultureInfo.InvariantCulture)
        End Select
    End Function
End Class

''' <summary>Properties (or qualifiers) in the order that the class defines them.</summary>
Public Class PropertyDataCollection
    Friend ReadOnly Items As New List(Of PropertyData)

    ' Reading a name that is not there throws, as WMI does.
    Default Public ReadOnly Property Item(ByVal propertyName As String) As PropertyData
        Get
            Dim Found As PropertyData = Items.Find(Function(p) String.Equals(p.Name, propertyName, StringComparison.OrdinalIgnoreCase))
            If Found Is Nothing Then Throw New ManagementException("Not found")
            Return Found
        End Get
    End Property

    Public Function GetEnumerator() As PropertyDataEnumerator
        Return New PropertyDataEnumerator(Items.GetEnumerator())
    End Function

    Public Class PropertyDataEnumerator
        Private ReadOnly Inner As IEnumerator(Of PropertyData)

        Friend Sub New(ByVal inner As IEnumerator(Of PropertyData))
            Me.Inner = inner
        End Sub

        Public ReadOnly Property Current As PropertyData
            Get
                Return Inner.Current
            End Get
        End Property

        Public Function MoveNext() As Boolean
            Return Inner.MoveNext()
        End Function
    End Class
End Class

Public Class PropertyData
    Public ReadOnly Property Name As String
    Public ReadOnly Property Value As Object
    Public ReadOnly Property IsArray As Boolean

    Friend Sub New(ByVal name As String, ByVal value As Object, ByVal isArray As Boolean)
        Me.Name = name
        Me.Value = value
        Me.IsArray = isArray
    End Sub
End Class

''' <summary>The results of a query, read when they are enumerated or counted.</summary>
Public Class ManagementObjectCollection
    Implements IEnumerable

    Private ReadOnly Results As IEnumerable(Of ManagementBaseObject)

    Friend Sub New(ByVal results As IEnumerable(Of ManagementBaseObject))
        Me.Results = results
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return Results.Count()
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Results.GetEnumerator()
    End Function
End Class

''' <summary>Runs a WQL query against a scope.</summary>
Public Class ManagementObjectSearcher
    Private ReadOnly Scope As ManagementScope
    Private ReadOnly Query As ObjectQuery
    Public ReadOnly Property Options As New EnumerationOptions

    Public Sub New(ByVal scope As ManagementScope, ByVal query As ObjectQuery)
        Me.Scope = scope
        Me.Query = query
    End Sub

    ' Connects the scope where it is not connected yet. The query itself is read and run when the
    ' results are enumerated, and its errors are raised then.
    Public Function [Get]() As ManagementObjectCollection
        If Not Scope.IsConnected Then Scope.Connect()
        Return New ManagementObjectCollection(Run())
    End Function

    ' SELECT * | Prop1, Prop2 FROM Class [WHERE condition]. meta_class yields the class definitions.
    Private Iterator Function Run() As IEnumerable(Of ManagementBaseObject)
        Dim Tokens As New Queue(Of String)(Regex.Matches(Query.QueryString, "'[^']*'|""[^""]*""|<>|<=|>=|[=<>(),*]|[^\s=<>(),*'""]+").Cast(Of Match)().Select(Function(m) m.Value))
        Expect(Tokens, "SELECT")
        Dim Selected As New List(Of String)
        Do
            Selected.Add(Take(Tokens))
        Loop While Accept(Tokens, ",")
        Expect(Tokens, "FROM")
        Dim ClassName As String = Take(Tokens)
        Dim Where As Func(Of ManagementBaseObject, Boolean) = Function(o) True
        If Accept(Tokens, "WHERE") Then Where = ParseOr(Tokens)
        If Tokens.Count > 0 Then Throw New ManagementException("Invalid query")

        If String.Equals(ClassName, "meta_class", StringComparison.OrdinalIgnoreCase) Then
            For Each Definition As ManagementClass In Scope.Classes.Where(Where)
                Yield Definition
            Next
            Return
        End If

        Dim Found As ManagementClass = Scope.FindClass(ClassName)
        If Found Is Nothing Then Throw New ManagementException("Invalid class")
        For Each Instance As ManagementObject In Found.Instances.Where(Where)
            If Selected(0) <> "*" Then
                Dim Projected As New ManagementObject With {.ClassName = Instance.ClassName}
                Projected.Properties.Items.AddRange(Selected.Select(Function(name) Instance.Properties(name)))
                Instance = Projected
            End If
            Yield Instance
        Next
    End Function

    Private Shared Function Take(ByVal tokens As Queue(Of String)) As String
        If tokens.Count = 0 Then Throw New ManagementException("Invalid query")
        Return tokens.Dequeue()
    End Function

    Private Shared Sub Expect(ByVal tokens As Queue(Of String), ByVal word As String)
        If Not Accept(tokens, word) Then Throw New ManagementException("Invalid query")
    End Sub

    Private Shared Function Accept(ByVal tokens As Queue(Of String), ByVal word As String) As Boolean
        If tokens.Count = 0 OrElse Not String.Equals(tokens.Peek(), word, StringComparison.OrdinalIgnoreCase) Then Return False
        tokens.Dequeue()
        Return True
    End Function

    ' Conditions joined by OR, each of them conditions joined by AND.
    Private Shared Function ParseOr(ByVal tokens As Queue(Of String)) As Func(Of ManagementBaseObject, Boolean)
        Dim Terms As New List(Of Func(Of ManagementBaseObject, Boolean))
        Do
            Dim Factors As New List(Of Func(Of ManagementBaseObject, Boolean))
            Do
                Factors.Add(ParseNot(tokens))
            Loop While Accept(tokens, "AND")
            Terms.Add(Function(o) Factors.All(Function(f) f(o)))
        Loop While Accept(tokens, "OR")
        Return Function(o) Terms.Any(Function(t) t(o))
    End Function

    ' NOT condition, (condition), or Property operator literal.
    Private Shared Function ParseNot(ByVal tokens As Queue(Of String)) As Func(Of ManagementBaseObject, Boolean)
        If Accept(tokens, "NOT") Then
            Dim Inner As Func(Of ManagementBaseObject, Boolean) = ParseNot(tokens)
            Return Function(o) Not Inner(o)
        End If
        If Accept(tokens, "(") Then
            Dim Inner As Func(Of ManagementBaseObject, Boolean) = ParseOr(tokens)
            Expect(tokens, ")")
            Return Inner
        End If
        Dim Name As String = Take(tokens)
        Dim Op As String = Take(tokens).ToUpperInvariant()
        If Not {"=", "<>", "<", ">", "<=", ">=", "LIKE"}.Contains(Op) Then Throw New ManagementException("Invalid query")
        Dim Literal As Object = ToLiteral(Take(tokens))
        Return Function(o) Compare(o.Properties(Name).Value, Op, Literal)
    End Function

    ' A quoted string, TRUE or FALSE, or a number.
    Private Shared Function ToLiteral(ByVal token As String) As Object
        If token.StartsWith("'") OrElse token.StartsWith("""") Then Return token.Substring(1, token.Length - 2)
        Dim Flag As Boolean
        If Boolean.TryParse(token, Flag) Then Return Flag
        Dim Number As Double
        If Double.TryParse(token, NumberStyles.Float, CultureInfo.InvariantCulture, Number) Then Return Number
        Throw New ManagementException("Invalid query")
    End Function

    ' Strings compare without regard to case, numbers and booleans as numbers. LIKE takes % for any
    ' run of characters and _ for one. A null or array value matches nothing.
    Private Shared Function Compare(ByVal value As Object, ByVal op As String, ByVal literal As Object) As Boolean
        If value Is Nothing OrElse TypeOf value Is Array Then Return False
        If op = "LIKE" Then
            Dim Pattern As String = "^" & Regex.Escape(CStr(literal)).Replace("%", ".*").Replace("_", ".") & "$"
            Return Regex.IsMatch(Convert.ToString(value, CultureInfo.InvariantCulture), Pattern, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        End If
        Dim Order As Integer
        If TypeOf literal Is String Then
            Order = String.Compare(Convert.ToString(value, CultureInfo.InvariantCulture), CStr(literal), StringComparison.OrdinalIgnoreCase)
        Else
            Order = Convert.ToDouble(value, CultureInfo.InvariantCulture).CompareTo(Convert.ToDouble(literal, CultureInfo.InvariantCulture))
        End If
        Select Case op
            Case "=" : Return Order = 0
            Case "<>" : Return Order <> 0
            Case "<" : Return Order < 0
            Case ">" : Return Order > 0
            Case "<=" : Return Order <= 0
            Case Else : Return Order >= 0
        End Select
    End Function
End Class
