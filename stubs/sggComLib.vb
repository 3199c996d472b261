' Stand-in for the host application's automation API (sggComLib). The host program itself can't be had
' here, so this plain stand-in keeps one company in one XML file (extension .sgwgc): its users, its
' tables by id with their fields, indexes and rows, and a row's sub-tables inside the row. A value is
' kept in the file as invariant text and read or written through this API in the current culture.
Imports System.Globalization

Namespace sggComLib

    Public Enum eReadMode
        kReadModeExact = 0
    End Enum

    Public Enum eSearchFieldId
        kWgcFidArticleCode = 1
    End Enum

    Public Enum eWgcArticle
        kWgcFidArticleDescLong = 4
        kWgcFidArticleStockRDepots = 70
        kWgcFidArticleStockTDepots = 71
        kWgcFidArticleTblDepotArticle = 73
        kWgcFidArticleStockDispoD = 104
    End Enum

    Public Interface IFieldInfo
        ReadOnly Property Id As Integer
        ReadOnly Property Name As String
        ReadOnly Property Title As String
    End Interface

    ''' <summary>A field of a table, from its &lt;field id name title type&gt; element. Type is T (text,
    ''' the default), N (number), D (date), G (grid: rows split by "|", cells by ";", row 0 the column
    ''' titles), L (long text) or P (picture, a PNG in base 64).</summary>
    Friend Class FieldInfo
        Implements IFieldInfo
        Friend ReadOnly Element As XElement

        Friend Sub New(element As XElement)
            Me.Element = element
        End Sub

        Public ReadOnly Property Id As Integer Implements IFieldInfo.Id
            Get
                Return CInt(Element.@id)
            End Get
        End Property

        Public ReadOnly Property Name As String Implements IFieldInfo.Name
            Get
                Return Element.@name
            End Get
        End Property

        Public ReadOnly Property Title As String Implements IFieldInfo.Title
            Get
                Return If(Element.@title, "")
            End Get
        End Property

        Friend ReadOnly Property Kind As String
            Get
                Return If(Element.@type, "T")
            End Get
        End Property
    End Class

    ''' <summary>A table's fields in order; Item(name) throws KeyNotFoundException for a name the table
    ''' lacks.</summary>
    Public Class FieldCollection
        Inherits ObjectModel.KeyedCollection(Of String, IFieldInfo)

        Protected Overrides Function GetKeyForItem(item As IFieldInfo) As String
            Return item.Name
        End Function
    End Class

    ''' <summary>Checks the entries that the host would check when it is handed a company.</summary>
    Public Class Verif
        Friend ReadOnly Messages As New List(Of String)

        Public Sub Display()
            For Each message In Messages
                Debug.Print(message)
            Next
        End Sub
    End Class

    ''' <summary>The host program: it hands out the Verif objects that its engines fill.</summary>
    Public Class HostApplication
        Public Function CreateVerif() As Verif
            Return New Verif
        End Function
    End Class

    ''' <summary>A group of tables of the host; no job of the program works through it.</summary>
    Public Class Workspace
    End Class

    ''' <summary>A company file, loaded whole; Save writes it back.</summary>
    Public Class Societe
        ''' <summary>The company the host has open, which the engines work on.</summary>
        Friend Shared Current As Societe
        Friend ReadOnly Path As String
        Private ReadOnly Document As XDocument

        Private Sub New(path As String)
            Me.Path = path
            Document = XDocument.Load(path)
        End Sub

        ''' <summary>Loads the company file after checking that it exists and that the user and
        ''' password are one of its users; throws with the reason otherwise.</summary>
        Friend Shared Function Open(path As String, user As String, password As String) As Societe
            If path = "" Then Throw New ArgumentException("Aucun fichier de société n'est indiqué.")
            If Not IO.File.Exists(path) Then Throw New IO.FileNotFoundException($"Le fichier {path} est introuvable.")
            Dim soc As New Societe(path)
            Dim account = soc.Document.Root.Elements("user").FirstOrDefault(Function(u) u.@name = user)
            If account Is Nothing Then Throw New UnauthorizedAccessException($"L'utilisateur '{user}' est inconnu.")
            If account.@password <> password Then Throw New UnauthorizedAccessException("Le mot de passe est incorrect.")
            Return soc
        End Function

        Friend Shared Function Opened() As Societe
            If Current Is Nothing Then Throw New InvalidOperationException("Aucune société n'est ouverte.")
            Return Current
        End Function

        Public Function OpenTable(id As Integer) As Table
            Dim element = Document.Root.Elements("table").FirstOrDefault(Function(t) CInt(t.@id) = id)
            If element Is Nothing Then Throw New ArgumentException($"La table {id} n'existe pas.")
            Dim opened As Table = Activator.CreateInstance(GetType(Table).Assembly.GetType(If(element.@class, "sggComLib.Table"), True))
            opened.Init(Me, element, element)
            Return opened
        End Function

        Public Function OpenWorkspace(id As Integer) As Workspace
            Return New Workspace
        End Function

        ''' <summary>The record of table tableId whose field keyField holds code, or Nothing.</summary>
        Friend Function Find(tableId As Integer, keyField As Integer, code As String) As XElement
            Return OpenTable(tableId).Records.FirstOrDefault(Function(r) Table.Raw(r, keyField) = code)
        End Function

        Friend Sub Save()
            Document.Save(Path)
        End Sub
    End Class

    ''' <summary>A table of the company, or a record's sub-table. For Each moves the current record,
    ''' record by record in the order of CurIndex, and yields its position from 1.</summary>
    Public Class Table
        Implements IEnumerable(Of Integer)

        Friend Soc As Societe
        ''' <summary>The &lt;table&gt; element: fields, indexes, sub-table schemas and prefix.</summary>
        Friend Schema As XElement
        ''' <summary>The element whose &lt;row&gt; children are the records.</summary>
        Friend Rows As XElement
        Friend Current As XElement
        Private ReadOnly Keys As New Dictionary(Of Integer, String)
        Public Property CurIndex As Integer = 1

        Friend Sub Init(soc As Societe, schema As XElement, rows As XElement)
            Me.Soc = soc
            Me.Schema = schema
            Me.Rows = rows
        End Sub

        Public ReadOnly Property Fields As FieldCollection
            Get
                Dim list As New FieldCollection
                For Each element In Schema.Elements("field")
                    list.Add(New FieldInfo(element))
                Next
                Return list
            End Get
        End Property

        Public ReadOnly Property TableName As String
            Get
                Return Schema.@name
            End Get
        End Property

        Public ReadOnly Property TableTitle As String
            Get
                Return Schema.@title
            End Get
        End Property

        Public ReadOnly Property NbN As Integer
            Get
                Return Rows.Elements("row").Count
            End Get
        End Property

        Public Function IndexName(index As Integer) As String
            Return Schema.Elements("index").First(Function(i) CInt(i.@id) = index).@name
        End Function

        ''' <summary>The records in the order of the current index: by its key field, numbers as
        ''' numbers; in file order where the table has no such index.</summary>
        Friend Function Records() As List(Of XElement)
            Dim index = Schema.Elements("index").FirstOrDefault(Function(i) CInt(i.@id) = CurIndex)
            Dim list = Rows.Elements("row").ToList
            If index Is Nothing Then Return list
            Return list.OrderBy(Function(r) Raw(r, CInt(index.@field)), New KeyOrder).ToList
        End Function

        Public Sub SetVal(id As Integer, value As Object)
            Keys(id) = Stored(Field(id), value)
        End Sub

        Public Function GetVal(id As Integer) As Object
            Return ReadValue(Current, id)
        End Function

        ''' <summary>Reads the first record, in the index's order, whose key field holds what SetVal
        ''' put there; index 0 keeps CurIndex.</summary>
        Public Function Read(Optional mode As eReadMode = eReadMode.kReadModeExact, Optional index As Integer = 0) As Boolean
            If index <> 0 Then CurIndex = index
            Dim key = CInt(Schema.Elements("index").First(Function(i) CInt(i.@id) = CurIndex).@field)
            Dim wanted As String = Nothing
            Keys.TryGetValue(key, wanted)
            Current = Records().FirstOrDefault(Function(r) Raw(r, key) = wanted)
            Return Current IsNot Nothing
        End Function

        Public Function ReadN(position As Integer) As Boolean
            Current = Records().ElementAtOrDefault(position - 1)
            Return Current IsNot Nothing
        End Function

        Public Function [Next]() As Boolean
            Dim list = Records()
            Current = list.ElementAtOrDefault(list.IndexOf(Current) + 1)
            Return Current IsNot Nothing
        End Function

        Public Iterator Function GetEnumerator() As IEnumerator(Of Integer) Implements IEnumerable(Of Integer).GetEnumerator
            Dim position = 0
            For Each record In Records()
                Current = record
                position += 1
                Yield position
            Next
        End Function

        Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

        Public Function GetValRtf(id As Integer) As String
            Return ReadText(Current, id)
        End Function

        Public Function GetValPict(id As Integer) As Drawing.Image
            Return Drawing.Image.FromStream(New IO.MemoryStream(Convert.FromBase64String(Raw(Current, id))))
        End Function

        ''' <summary>Gives the rows, title row left out, and the columns of a grid field.</summary>
        Public Sub GetFieldDim(id As Integer, ByRef rows As Integer, ByRef columns As Integer)
            Dim lines = Raw(Current, id).Split("|"c)
            rows = lines.Length - 1
            columns = lines(0).Split(";"c).Length
        End Sub

        ''' <summary>A cell of a grid field; a cell outside the grid throws.</summary>
        Public Function GetValLC(id As Integer, row As Integer, column As Integer) As Object
            Return Cell(Current, id, row, column)
        End Function

        Public Function InitLocTable(id As Integer) As Table
            Dim local As New Table
            local.Init(Soc, Schema.Elements("table").First(Function(t) CInt(t.@id) = id), New XElement("sub"))
            Return local
        End Function

        ''' <summary>Points local at the sub-table id of the current record.</summary>
        Public Sub GetLocTable(id As Integer, local As Table)
            local.Rows = If(Current?.Elements("sub").FirstOrDefault(Function(s) CInt(s.@id) = id), New XElement("sub"))
            local.Current = Nothing
        End Sub

        Friend Function Field(id As Integer) As FieldInfo
            Dim element = Schema.Elements("field").FirstOrDefault(Function(f) CInt(f.@id) = id)
            If element Is Nothing Then Throw New ArgumentException($"Le champ {id} n'existe pas dans la table {TableName}.")
            Return New FieldInfo(element)
        End Function

        Friend Function ReadValue(row As XElement, id As Integer) As Object
            Return Typed(Field(id), Raw(row, id))
        End Function

        Friend Function ReadText(row As XElement, id As Integer) As String
            Dim kind = Field(id)
            Dim raw = Table.Raw(row, id)
            Return If(raw = "", "", CStr(Typed(kind, raw)))
        End Function

        Friend Sub WriteValue(row As XElement, id As Integer, value As Object)
            row.SetAttributeValue("f" & id, Stored(Field(id), value))
        End Sub

        Friend Function Cell(row As XElement, id As Integer, line As Integer, column As Integer) As Object
            Field(id)
            Dim text = Raw(row, id).Split("|"c)(line).Split(";"c)(column)
            Dim number As Double
            If line > 0 AndAlso Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, number) Then Return number
            Return text
        End Function

        Friend Shared Function Raw(row As XElement, id As Integer) As String
            Return If(row?.Attribute("f" & id)?.Value, "")
        End Function

        Private Shared Function Typed(field As FieldInfo, raw As String) As Object
            Select Case field.Kind
                Case "N"
                    Return If(raw = "", 0.0, Double.Parse(raw, CultureInfo.InvariantCulture))
                Case "D"
                    Return If(raw = "", Date.MinValue, Date.Parse(raw, CultureInfo.InvariantCulture))
                Case Else
                    Return raw
            End Select
        End Function

        ''' <summary>The invariant text kept for value; text given for a number or a date is read in
        ''' the current culture.</summary>
        Private Shared Function Stored(field As FieldInfo, value As Object) As String
            If value Is Nothing OrElse value.ToString = "" Then Return ""
            Select Case field.Kind
                Case "N"
                    Return CDbl(value).ToString("R", CultureInfo.InvariantCulture)
                Case "D"
                    Return CDate(value).ToString("s", CultureInfo.InvariantCulture)
                Case Else
                    Return value.ToString
            End Select
        End Function

        Private Class KeyOrder
            Implements IComparer(Of String)

            Public Function Compare(x As String, y As String) As Integer Implements IComparer(Of String).Compare
                Dim a, b As Double
                If Double.TryParse(x, NumberStyles.Float, CultureInfo.InvariantCulture, a) AndAlso Double.TryParse(y, NumberStyles.Float, CultureInfo.InvariantCulture, b) Then Return a.CompareTo(b)
                Return String.CompareOrdinal(x, y)
            End Function
        End Class
    End Class

End Namespace
