' Stand-in for the host application's commercial-management objects (WGestCom): its typed tables,
' whose fld members read the current record, and its engines, which edit one record of the company
' that the host has open and write it back to the company file. The host program itself can't be had
' here; see sggComLib.vb for the company file.
Imports sggComLib

Namespace WGestCom

    Public Enum eWgcType
        kWgcTypeCde = 3
    End Enum

    Public Enum eWgcModeCalcPV
        kWgcModeCalcPVFixerPVHT = 1
    End Enum

    Public Enum eWgcOptionsReg
        kWgcOptionsRegoptSolder = 1
    End Enum

    Public Class CamTableCty
        Inherits Table

        Public ReadOnly Property fldName As String
            Get
                Return GetVal(2)
            End Get
        End Property

        Public ReadOnly Property fldCcyName As String
            Get
                Return GetVal(3)
            End Get
        End Property
    End Class

    ''' <summary>The tables whose field 1 is a code and field 2 a label.</summary>
    Public Class WgcTableCodeLibelle
        Inherits Table

        Public ReadOnly Property fldCode As String
            Get
                Return GetVal(1)
            End Get
        End Property

        Public ReadOnly Property fldLibelle As String
            Get
                Return GetVal(2)
            End Get
        End Property
    End Class

    Public Class WgcTableDepot
        Inherits WgcTableCodeLibelle
    End Class

    Public Class WgcTableFamArt
        Inherits WgcTableCodeLibelle
    End Class

    Public Class WgcTableTarifFam
        Inherits WgcTableCodeLibelle

        Public ReadOnly Property fldFamArt As String
            Get
                Return GetVal(3)
            End Get
        End Property

        Public ReadOnly Property fldIsRemTx As String
            Get
                Return GetVal(5)
            End Get
        End Property

        Public ReadOnly Property fldDateDeb As Date
            Get
                Return GetVal(6)
            End Get
        End Property
    End Class

    Public Class WgcTableEcoTaxes
        Inherits Table

        Public ReadOnly Property fldCode As String
            Get
                Return GetVal(1)
            End Get
        End Property

        Public ReadOnly Property fldFamille As String
            Get
                Return GetVal(2)
            End Get
        End Property

        Public ReadOnly Property fldLibelle As String
            Get
                Return GetVal(3)
            End Get
        End Property

        Public ReadOnly Property fldMontant As Double
            Get
                Return GetVal(4)
            End Get
        End Property
    End Class

    ''' <summary>The tables whose field 1 is a numeric id.</summary>
    Public Class WgcTableId
        Inherits Table

        Public ReadOnly Property fldID As Integer
            Get
                Return GetVal(1)
            End Get
        End Property
    End Class

    Public Class WgcTableMarque
        Inherits WgcTableId

        Public ReadOnly Property fldMarque As String
            Get
                Return GetVal(2)
            End Get
        End Property
    End Class

    Public Class WgcTableTarifDirect
        Inherits WgcTableId

        Public ReadOnly Property fldTarif As String
            Get
                Return GetVal(2)
            End Get
        End Property
    End Class

    Public Class WgcTableCategArticle
        Inherits WgcTableId

        Public ReadOnly Property fldCategArt As String
            Get
                Return GetVal(2)
            End Get
        End Property
    End Class

    Public Class WgcTableTpf
        Inherits Table

        Public ReadOnly Property fldCode As String
            Get
                Return GetVal(1)
            End Get
        End Property

        Public ReadOnly Property fldTaux As Double
            Get
                Return GetVal(2)
            End Get
        End Property
    End Class

    Public Class WgcTableFourn
        Inherits Table

        Public ReadOnly Property fldCode As String
            Get
                Return GetVal(1)
            End Get
        End Property

        Public ReadOnly Property fldNom As String
            Get
                Return GetVal(2)
            End Get
        End Property

        Public ReadOnly Property fldSiret As String
            Get
                Return GetVal(3)
            End Get
        End Property
    End Class

    Public Class WgcTableRegHCli
        Inherits Table

        Public ReadOnly Property fldNum As String
            Get
                Return GetVal(1)
            End Get
        End Property

        Public ReadOnly Property fldTypeReg As Integer
            Get
                Return GetVal(2)
            End Get
        End Property

        Public ReadOnly Property fldTypeReglement As String
            Get
                Return GetVal(3)
            End Get
        End Property

        Public ReadOnly Property fldCdTypModReg As String
            Get
                Return GetVal(4)
            End Get
        End Property
    End Class

    Public Class WgcTablePieceHCli
        Inherits Table

        ''' <summary>The client code; setting it gives the key that Read looks for by index 3.</summary>
        Public Property fldClient As String
            Get
                Return GetVal(2)
            End Get
            Set(value As String)
                SetVal(2, value)
            End Set
        End Property

        Public ReadOnly Property fldNum As String
            Get
                Return GetVal(4)
            End Get
        End Property
    End Class

    Public Class WgcTableArticle
        Inherits Table
    End Class

    Public Class WgcTableCli
        Inherits Table
    End Class

    Public Class WgcTablePieceHFou
        Inherits Table
    End Class

    Public Class WgcTablePieceLFou
        Inherits Table
    End Class

    ''' <summary>Base of the engines: one record of a table, edited on a copy until Save checks it and
    ''' writes it into the company file. Sub-table rows (contacts, depots, components, order lines)
    ''' are edited inside that copy.</summary>
    Public MustInherit Class WgcEngine
        Protected ReadOnly Table As Table
        Protected Record As XElement
        Private Saved As XElement
        Private ReadOnly KeyField As Integer
        Private ReadOnly SubRow As New Dictionary(Of Integer, XElement)

        Protected Sub New(tableId As Integer, keyField As Integer)
            Table = Societe.Opened().OpenTable(tableId)
            Me.KeyField = keyField
        End Sub

        Public Function Exist(code As String) As Boolean
            Return Table.Soc.Find(Table.Schema.@id, KeyField, code) IsNot Nothing
        End Function

        Public Function Load(code As String) As Boolean
            Saved = Table.Soc.Find(Table.Schema.@id, KeyField, code)
            Record = If(Saved Is Nothing, Nothing, New XElement(Saved))
            Return Saved IsNot Nothing
        End Function

        ''' <summary>Starts a new record, with the next free code after the table's prefix where the
        ''' table has one.</summary>
        Public Function Create() As Boolean
            Saved = Nothing
            Record = New XElement("row")
            Dim prefix = Table.Schema.@prefix
            If prefix IsNot Nothing Then
                Dim number = Table.NbN
                Do
                    number += 1
                Loop While Exist(prefix & number.ToString("D4"))
                Code = prefix & number.ToString("D4")
            End If
            Return True
        End Function

        Public Property Code As String
            Get
                Return Table.ReadText(Record, KeyField)
            End Get
            Set(value As String)
                Table.WriteValue(Record, KeyField, value)
            End Set
        End Property

        Protected Function Value(id As Integer) As Object
            Return Table.ReadValue(Record, id)
        End Function

        Protected Sub SetValue(id As Integer, newValue As Object)
            Table.WriteValue(Record, id, newValue)
        End Sub

        Public Sub SetFieldIdValStr(id As Integer, text As String)
            Table.WriteValue(Record, id, text)
        End Sub

        Public Sub SetFieldValStr(name As String, text As String)
            SetFieldIdValStr(Table.Fields.Item(name).Id, text)
        End Sub

        ''' <summary>Gives a field as text; for a grid field, the cell at row, column.</summary>
        Public Sub GetFieldIdValStr(id As Integer, ByRef text As String, Optional row As Integer = 0, Optional column As Integer = 0)
            text = If(Table.Field(id).Kind = "G", CStr(Table.Cell(Record, id, row, column)), Table.ReadText(Record, id))
        End Sub

        Public Sub GetFieldValStr(name As String, ByRef text As String, Optional row As Integer = 0, Optional column As Integer = 0)
            GetFieldIdValStr(Table.Fields.Item(name).Id, text, row, column)
        End Sub

        ''' <summary>What the host refuses beyond a missing or taken code goes into verif.</summary>
        Protected Overridable Sub Check(verif As Verif)
        End Sub

        Public Function Save(verif As Verif, Optional ByRef number As String = "") As Boolean
            Dim refused = verif.Messages.Count
            If Code = "" Then verif.Messages.Add("Le code est obligatoire.")
            If Saved Is Nothing AndAlso Exist(Code) Then verif.Messages.Add($"Le code {Code} existe déjà.")
            Check(verif)
            If verif.Messages.Count > refused Then Return False
            If Saved Is Nothing Then Table.Rows.Add(Record) Else Saved.ReplaceWith(Record)
            Saved = Record
            Record = New XElement(Saved)
            Table.Soc.Save()
            number = Code
            Return True
        End Function

        ''' <summary>The rows of sub-table id of the record, created empty when missing.</summary>
        Protected Function SubRows(id As Integer) As XElement
            Dim rows = Record.Elements("sub").FirstOrDefault(Function(s) CInt(s.@id) = id)
            If rows Is Nothing Then
                rows = New XElement("sub", New XAttribute("id", id))
                Record.Add(rows)
            End If
            Return rows
        End Function

        Protected Function SubNb(id As Integer) As Integer
            Return SubRows(id).Elements("row").Count
        End Function

        Protected Sub SubLoad(id As Integer, position As Integer)
            SubRow(id) = SubRows(id).Elements("row").ElementAt(position - 1)
        End Sub

        Protected Sub SubCreate(id As Integer)
            SubRow(id) = New XElement("row")
        End Sub

        Protected Sub SubSave(id As Integer)
            If SubRow(id).Parent Is Nothing Then SubRows(id).Add(SubRow(id))
        End Sub

        Protected Sub SubSet(id As Integer, field As Integer, text As String)
            Table.InitLocTable(id).WriteValue(SubRow(id), field, text)
        End Sub

        Protected Sub SubGet(id As Integer, field As Integer, ByRef text As String)
            text = Table.InitLocTable(id).ReadText(SubRow(id), field)
        End Sub
    End Class

    Public Class WgcEngClient
        Inherits WgcEngine
        Private Const Contacts = 84

        Public Sub New()
            MyBase.New(97003, 1)
        End Sub

        Public Property Name As String
            Get
                Return Value(2)
            End Get
            Set(value As String)
                SetValue(2, value)
            End Set
        End Property

        Public ReadOnly Property CtcNb As Integer
            Get
                Return SubNb(Contacts)
            End Get
        End Property

        Public Sub CtcCreate()
            SubCreate(Contacts)
        End Sub

        Public Sub CtcLoad(position As Integer)
            SubLoad(Contacts, position)
        End Sub

        Public Sub CtcSetFieldIdValStr(id As Integer, text As String)
            SubSet(Contacts, id, text)
        End Sub

        Public Sub CtcGetFieldIdValStr(id As Integer, ByRef text As String)
            SubGet(Contacts, id, text)
        End Sub

        Public Sub CtcSave()
            SubSave(Contacts)
        End Sub
    End Class

    Public Class WgcEngArticle
        Inherits WgcEngine
        Private Const Depots = 65
        Private Const Composants = 66

        Public Sub New()
            MyBase.New(97002, 1)
        End Sub

        Public Property Description As String
            Get
                Return Value(2)
            End Get
            Set(value As String)
                SetValue(2, value)
            End Set
        End Property

        Public Property Libelle As String
            Get
                Return Value(3)
            End Get
            Set(value As String)
                SetValue(3, value)
            End Set
        End Property

        Public Property PAHT As Double
            Get
                Return Value(28)
            End Get
            Set(value As Double)
                SetValue(28, value)
            End Set
        End Property

        Public Property PVHT As Double
            Get
                Return Value(32)
            End Get
            Set(value As Double)
                SetValue(32, value)
            End Set
        End Property

        ''' <summary>The sale price HT with the article's VAT rate (field 35).</summary>
        Public ReadOnly Property PVTTC As Double
            Get
                Return Math.Round(PVHT * (1 + Value(35) / 100), 2)
            End Get
        End Property

        Public Property ModeCalcPV As eWgcModeCalcPV
            Get
                Return Value(47)
            End Get
            Set(value As eWgcModeCalcPV)
                SetValue(47, CInt(value))
            End Set
        End Property

        Public ReadOnly Property DepNb As Integer
            Get
                Return SubNb(Depots)
            End Get
        End Property

        Public Sub DepLoad(position As Integer)
            SubLoad(Depots, position)
        End Sub

        Public Sub DepGetFieldIdValStr(id As Integer, ByRef text As String, row As Integer, column As Integer)
            SubGet(Depots, id, text)
        End Sub

        Public ReadOnly Property NmcNb As Integer
            Get
                Return SubNb(Composants)
            End Get
        End Property

        Public Sub NmcLoad(position As Integer)
            SubLoad(Composants, position)
        End Sub

        Public Sub NmcGetFieldIdValStr(id As Integer, ByRef text As String, row As Integer, column As Integer)
            SubGet(Composants, id, text)
        End Sub
    End Class

    ''' <summary>An order line, outside any document until AddLine copies it into one.</summary>
    Public Class WgcEngLineCli
        Friend ReadOnly Schema As Table = Societe.Opened().OpenTable(97004).InitLocTable(WgcEngPieceCli.Lines)
        Friend Row As New XElement("row")

        Public Sub RazLine()
            Row = New XElement("row")
        End Sub

        Public Property Article As String
            Get
                Return Schema.ReadValue(Row, 1)
            End Get
            Set(value As String)
                Schema.WriteValue(Row, 1, value)
            End Set
        End Property

        Public Property Description As String
            Get
                Return Schema.ReadValue(Row, 2)
            End Get
            Set(value As String)
                Schema.WriteValue(Row, 2, value)
            End Set
        End Property

        Public Property Quantite As Double
            Get
                Return Schema.ReadValue(Row, 3)
            End Get
            Set(value As Double)
                Schema.WriteValue(Row, 3, value)
            End Set
        End Property

        Public Property PUHT As Double
            Get
                Return Schema.ReadValue(Row, 4)
            End Get
            Set(value As Double)
                Schema.WriteValue(Row, 4, value)
            End Set
        End Property

        Public ReadOnly Property PUTTC As Double
            Get
                Return Schema.ReadValue(Row, 5)
            End Get
        End Property

        Public Property TauxRemise As Double
            Get
                Return Schema.ReadValue(Row, 6)
            End Get
            Set(value As Double)
                Schema.WriteValue(Row, 6, value)
            End Set
        End Property

        Public Sub GetFieldIdValStr(id As Integer, ByRef text As String)
            text = Schema.ReadText(Row, id)
        End Sub
    End Class

    ''' <summary>A client document. A line with an article is priced when it is added, and priced
    ''' again when the client changes: the article's sale price HT (field 32) and VAT rate (35), the
    ''' client's discount rate (40), the discount amounts HT and TTC in line fields 20 and 21.</summary>
    Public Class WgcEngPieceCli
        Inherits WgcEngine
        Friend Const Lines = 97005

        Public Sub New()
            MyBase.New(97004, 4)
        End Sub

        Public Overloads Function Create(type As eWgcType) As Boolean
            Create()
            SetValue(1, CInt(type))
            Return True
        End Function

        Public ReadOnly Property Numero As String
            Get
                Return Code
            End Get
        End Property

        Public Property Client As String
            Get
                Return Value(2)
            End Get
            Set(value As String)
                SetValue(2, value)
                For Each line In SubRows(Lines).Elements("row")
                    Price(line, True)
                Next
            End Set
        End Property

        Public Property [Date] As Date
            Get
                Return Value(5)
            End Get
            Set(value As Date)
                SetValue(5, value)
            End Set
        End Property

        Public Property Name As String
            Get
                Return Value(6)
            End Get
            Set(value As String)
                SetValue(6, value)
            End Set
        End Property

        Public Property Adress1 As String
            Get
                Return Value(7)
            End Get
            Set(value As String)
                SetValue(7, value)
            End Set
        End Property

        Public Property Adress2 As String
            Get
                Return Value(8)
            End Get
            Set(value As String)
                SetValue(8, value)
            End Set
        End Property

        Public Property Adress3 As String
            Get
                Return Value(9)
            End Get
            Set(value As String)
                SetValue(9, value)
            End Set
        End Property

        Public Property PostalCode As String
            Get
                Return Value(10)
            End Get
            Set(value As String)
                SetValue(10, value)
            End Set
        End Property

        Public Property City As String
            Get
                Return Value(11)
            End Get
            Set(value As String)
                SetValue(11, value)
            End Set
        End Property

        Public Property Country As String
            Get
                Return Value(12)
            End Get
            Set(value As String)
                SetValue(12, value)
            End Set
        End Property

        Public Property FacTTC As Boolean
            Get
                Return Value(13) = "True"
            End Get
            Set(value As Boolean)
                SetValue(13, value)
            End Set
        End Property

        Public Property PortSoumisTVA As Double
            Get
                Return Value(14)
            End Get
            Set(value As Double)
                SetValue(14, value)
            End Set
        End Property

        Public Property ModeRglt As String
            Get
                Return Value(30)
            End Get
            Set(value As String)
                SetValue(30, value)
            End Set
        End Property

        Public Property Remarque As String
            Get
                Return Value(48)
            End Get
            Set(value As String)
                SetValue(48, value)
            End Set
        End Property

        Public Property RefTier As String
            Get
                Return Value(62)
            End Get
            Set(value As String)
                SetValue(62, value)
            End Set
        End Property

        Public Property RefWeb As String
            Get
                Return Value(145)
            End Get
            Set(value As String)
                SetValue(145, value)
            End Set
        End Property

        Public Sub AddLine(line As WgcEngLineCli)
            Dim added As New XElement(line.Row)
            SubRows(Lines).Add(added)
            Price(added, False)
        End Sub

        Public Sub LoadLine(position As Integer, line As WgcEngLineCli)
            line.Row = New XElement(SubRows(Lines).Elements("row").ElementAt(position - 1))
        End Sub

        ''' <summary>Prices a line with an article; unless force, a price or rate already given stays.</summary>
        Private Sub Price(line As XElement, force As Boolean)
            Dim schema = Table.InitLocTable(Lines)
            Dim articles = Table.Soc.OpenTable(97002)
            Dim article = Table.Soc.Find(97002, 1, schema.ReadText(line, 1))
            If article Is Nothing Then Return
            Dim client = Table.Soc.Find(97003, 1, Me.Client)
            If force OrElse schema.ReadValue(line, 4) = 0 Then schema.WriteValue(line, 4, articles.ReadValue(article, 32))
            If force OrElse schema.ReadValue(line, 6) = 0 Then schema.WriteValue(line, 6, Table.Soc.OpenTable(97003).ReadValue(client, 40))
            Dim vat = 1 + articles.ReadValue(article, 35) / 100
            Dim discount = schema.ReadValue(line, 4) * schema.ReadValue(line, 3) * schema.ReadValue(line, 6) / 100
            schema.WriteValue(line, 5, Math.Round(schema.ReadValue(line, 4) * vat, 2))
            schema.WriteValue(line, 20, Math.Round(discount, 2))
            schema.WriteValue(line, 21, Math.Round(discount * vat, 2))
        End Sub

        ''' <summary>Refuses an unknown client or article; keeps the total HT of the lines in field 36.</summary>
        Protected Overrides Sub Check(verif As Verif)
            If Table.Soc.Find(97003, 1, Client) Is Nothing Then verif.Messages.Add($"Le client {Client} n'existe pas.")
            Dim schema = Table.InitLocTable(Lines)
            Dim total As Double = 0
            For Each line In SubRows(Lines).Elements("row")
                Dim article = schema.ReadText(line, 1)
                If article <> "" AndAlso Table.Soc.Find(97002, 1, article) Is Nothing Then verif.Messages.Add($"L'article {article} n'existe pas.")
                total += schema.ReadValue(line, 4) * schema.ReadValue(line, 3) - schema.ReadValue(line, 20)
            Next
            SetValue(36, Math.Round(total, 2))
        End Sub
    End Class

    ''' <summary>A client payment.</summary>
    Public Class WgcEngRegCli
        Inherits WgcEngine

        Public Sub New()
            MyBase.New(97012, 1)
        End Sub

        Public Property ModePayment As String
            Get
                Return Value(4)
            End Get
            Set(value As String)
                SetValue(4, value)
            End Set
        End Property

        Public Property Tiers As String
            Get
                Return Value(5)
            End Get
            Set(value As String)
                SetValue(5, value)
            End Set
        End Property

        Public Property [Date] As Date
            Get
                Return Value(6)
            End Get
            Set(value As Date)
                SetValue(6, value)
            End Set
        End Property

        Public Property Montant As Double
            Get
                Return Value(7)
            End Get
            Set(value As Double)
                SetValue(7, value)
            End Set
        End Property

        Protected Overrides Sub Check(verif As Verif)
            If Table.Soc.Find(97003, 1, Tiers) Is Nothing Then verif.Messages.Add($"Le tiers {Tiers} n'existe pas.")
        End Sub

        ''' <summary>Saves the payment; the stand-in keeps no invoices, so there is nothing to settle.</summary>
        Public Overloads Function Save(options As eWgcOptionsReg, verif As Verif) As Boolean
            Return MyBase.Save(verif)
        End Function
    End Class

    ''' <summary>An account of the chart of accounts (table 1).</summary>
    Public Class CtaEngCompte
        Inherits WgcEngine

        Public Sub New()
            MyBase.New(1, 1)
        End Sub
    End Class

End Namespace
