' Stand-in for Excel's object model, for running the program without Excel.
' This file holds the plumbing shared by the stand-in objects: the state they keep, 1-based
' collections, A1 addresses, and the part of the workbook file that carries the state.
Imports System.Reflection
Imports System.Xml.Linq

Namespace ExcelStandIn

    ''' <summary>
    ''' Base of every stand-in object. Its state is its instance fields (the backing fields of the
    ''' auto properties, Map and Items), except those marked Link (links to owners).
    ''' What was never set is Nothing.
    ''' </summary>
    Public MustInherit Class Node
        ''' <summary>Keyed state: cells by address, borders by index, axes by type…</summary>
        Friend Map As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Friend Function MapGet(key As String) As Object
            Dim v As Object = Nothing
            Map.TryGetValue(key, v)
            Return v
        End Function

        Friend Function MapNode(Of T As {Node, New})(key As String) As T
            If Not Map.ContainsKey(key) Then Map(key) = New T
            Return Map(key)
        End Function
    End Class

    ''' <summary>Marks a field that links to an owner: not part of the saved state.</summary>
    <AttributeUsage(AttributeTargets.Field)>
    Friend Class LinkAttribute
        Inherits Attribute
    End Class

    ''' <summary>
    ''' A 1-based collection. A test stands for the learner's work by setting Count (new items are
    ''' added) or by setting Item(Count + 1) (the item is added).
    ''' </summary>
    Public MustInherit Class NodeList(Of T)
        Inherits Node
        Implements IEnumerable

        Friend Items As New List(Of Object)

        Protected Overridable Function NewItem() As Object
            Return Activator.CreateInstance(GetType(T))
        End Function

        Public Property Count As Integer
            Get
                Return Items.Count
            End Get
            Set(value As Integer)
                While Items.Count < value
                    Items.Add(NewItem())
                End While
                If Items.Count > value Then Items.RemoveRange(value, Items.Count - value)
            End Set
        End Property

        Default Public Property Item(Index As Object) As T
            Get
                Return Items(CInt(Index) - 1)
            End Get
            Set(value As T)
                If CInt(Index) = Items.Count + 1 Then Items.Add(value) Else Items(CInt(Index) - 1) = value
            End Set
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    ''' <summary>A1 addresses: "B2", "A1:C3", whole columns "F:F" and whole rows "9:10".</summary>
    Friend Module A1
        Friend Const MaxRow As Integer = 1048576, MaxCol As Integer = 16384

        Friend Function Key(address As String) As String
            Return address.Replace("$", "").Trim().ToUpperInvariant()
        End Function

        Friend Function ColName(col As Integer) As String
            Dim s As String = ""
            While col > 0
                s = ChrW(65 + (col - 1) Mod 26) & s
                col = (col - 1) \ 26
            End While
            Return s
        End Function

        ''' <summary>Parses one side of an address; a missing row or column is 0.</summary>
        Private Function _Cell(text As String, ByRef col As Integer, ByRef row As Integer) As Boolean
            Dim i As Integer = 0
            col = 0 : row = 0
            While i < text.Length AndAlso Char.IsLetter(text(i)) AndAlso text(i) < "{"c
                col = col * 26 + AscW(Char.ToUpperInvariant(text(i))) - 64
                i += 1
            End While
            If i < text.Length AndAlso Not Integer.TryParse(text.Substring(i), row) Then Return False
            Return text.Length > 0 AndAlso row >= 0
        End Function

        ''' <summary>Bounds of an address, or False for a name or a form it does not know.</summary>
        Friend Function Bounds(address As String, ByRef c1 As Integer, ByRef r1 As Integer, ByRef c2 As Integer, ByRef r2 As Integer) As Boolean
            If address Is Nothing Then Return False
            Dim parts() As String = Key(address).Split(":"c)
            If parts.Length > 2 OrElse Not _Cell(parts(0), c1, r1) OrElse Not _Cell(parts(parts.Length - 1), c2, r2) Then Return False
            If (c1 = 0) <> (c2 = 0) OrElse (r1 = 0) <> (r2 = 0) Then Return False
            If c1 = 0 Then c1 = 1 : c2 = MaxCol
            If r1 = 0 Then r1 = 1 : r2 = MaxRow
            Return True
        End Function

        Friend Function Text(c1 As Integer, r1 As Integer, c2 As Integer, r2 As Integer, Optional absRow As Boolean = False, Optional absCol As Boolean = False) As String
            Dim cs As String = If(absCol, "$", ""), rs As String = If(absRow, "$", "")
            If r1 = 1 AndAlso r2 = MaxRow Then Return cs & ColName(c1) & ":" & cs & ColName(c2)
            If c1 = 1 AndAlso c2 = MaxCol Then Return rs & r1 & ":" & rs & r2
            Dim s As String = cs & ColName(c1) & rs & r1
            If c1 <> c2 OrElse r1 <> r2 Then s &= ":" & cs & ColName(c2) & rs & r2
            Return s
        End Function
    End Module

    ''' <summary>
    ''' Writes a node's state as XML and reads it back: element v, attribute n (field name or map
    ''' key), t (s string, b Boolean, i Integer, l Long, d Double, f Single, e enum, o object,
    ''' m map, a list) and c (the class of an object or an enum).
    ''' </summary>
    Friend Module State
        Private ReadOnly _Fresh As New Dictionary(Of Type, Object)

        Private Iterator Function _Fields(t As Type) As IEnumerable(Of FieldInfo)
            While t IsNot Nothing AndAlso t IsNot GetType(Object)
                For Each f As FieldInfo In t.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                    If Not f.IsDefined(GetType(LinkAttribute), False) AndAlso Not GetType([Delegate]).IsAssignableFrom(f.FieldType) Then Yield f
                Next
                t = t.BaseType
            End While
        End Function

        Friend Function Write(name As String, value As Object) As XElement
            Dim x As New XElement("v")
            If name IsNot Nothing Then x.SetAttributeValue("n", name)
            Select Case True
                Case value Is Nothing
                    Return Nothing
                Case TypeOf value Is String : x.SetAttributeValue("t", "s") : x.Value = value
                Case TypeOf value Is Boolean : x.SetAttributeValue("t", "b") : x.Value = value.ToString()
                Case TypeOf value Is [Enum]
                    x.SetAttributeValue("t", "e") : x.SetAttributeValue("c", value.GetType().FullName) : x.Value = Convert.ToInt64(value).ToString()
                Case TypeOf value Is Integer, TypeOf value Is Short : x.SetAttributeValue("t", "i") : x.Value = value.ToString()
                Case TypeOf value Is Long : x.SetAttributeValue("t", "l") : x.Value = value.ToString()
                Case TypeOf value Is Single : x.SetAttributeValue("t", "f") : x.Value = CSng(value).ToString("R", Globalization.CultureInfo.InvariantCulture)
                Case TypeOf value Is Double, TypeOf value Is Decimal : x.SetAttributeValue("t", "d") : x.Value = CDbl(value).ToString("R", Globalization.CultureInfo.InvariantCulture)
                Case TypeOf value Is Dictionary(Of String, Object)
                    x.SetAttributeValue("t", "m")
                    For Each kv In DirectCast(value, Dictionary(Of String, Object))
                        x.Add(Write(kv.Key, kv.Value))
                    Next
                    If Not x.HasElements Then Return Nothing
                Case TypeOf value Is List(Of Object)
                    x.SetAttributeValue("t", "a")
                    For Each item In DirectCast(value, List(Of Object))
                        x.Add(If(Write(Nothing, item), New XElement("v")))
                    Next
                    If Not x.HasElements Then Return Nothing
                Case TypeOf value Is Node
                    x.SetAttributeValue("t", "o") : x.SetAttributeValue("c", value.GetType().FullName)
                    If Not _Fresh.ContainsKey(value.GetType()) Then _Fresh(value.GetType()) = Activator.CreateInstance(value.GetType())
                    For Each f In _Fields(value.GetType())
                        ' A value as the constructor leaves it is not written: reading makes it again.
                        Dim v As Object = f.GetValue(value)
                        If v IsNot Nothing AndAlso v.Equals(f.GetValue(_Fresh(value.GetType()))) Then Continue For
                        x.Add(Write(f.Name, v))
                    Next
                    ' So is an object with nothing written, except in a list, where it keeps its place.
                    If name IsNot Nothing AndAlso Not name.Contains("|") AndAlso Not x.HasElements Then Return Nothing
                Case Else
                    Return Nothing
            End Select
            Return x
        End Function

        Friend Function Read(x As XElement) As Object
            Dim text As String = x.Value
            Dim inv = Globalization.CultureInfo.InvariantCulture
            Select Case CStr(x.Attribute("t"))
                Case "s" : Return text
                Case "b" : Return Boolean.Parse(text)
                Case "i" : Return Integer.Parse(text, inv)
                Case "l" : Return Long.Parse(text, inv)
                Case "f" : Return Single.Parse(text, inv)
                Case "d" : Return Double.Parse(text, inv)
                Case "e" : Return [Enum].ToObject(GetType(Node).Assembly.GetType(CStr(x.Attribute("c"))), Long.Parse(text, inv))
                Case "m"
                    Dim m As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                    For Each e In x.Elements("v")
                        m(CStr(e.Attribute("n"))) = Read(e)
                    Next
                    Return m
                Case "a"
                    Dim a As New List(Of Object)
                    For Each e In x.Elements("v")
                        a.Add(Read(e))
                    Next
                    Return a
                Case "o"
                    Dim t As Type = GetType(Node).Assembly.GetType(CStr(x.Attribute("c")))
                    Dim o As Object = Activator.CreateInstance(t)
                    Dim fields = _Fields(t).ToList()
                    For Each e In x.Elements("v")
                        Dim f = fields.Find(Function(fi) fi.Name = CStr(e.Attribute("n")))
                        If f IsNot Nothing Then f.SetValue(o, Read(e))
                    Next
                    Return o
            End Select
            Return Nothing
        End Function
    End Module

End Namespace
