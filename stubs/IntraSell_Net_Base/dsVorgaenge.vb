' Stand-in for the host program's library IntraSell_Net_Base: its typed DataSet of an order (header,
' address, lines) and LadeVorgangNummer, which fills it from the host database.
Imports MySql.Data.MySqlClient

Namespace IntraSell_Net_Base
    Public Class dsVorgaenge
        Inherits DataSet

        Public ReadOnly Property buchvorgang As New TypedTable(Of buchvorgangRow)("buchvorgang", Function(b) New buchvorgangRow(b),
            "Typ", GetType(String), "Nummer", GetType(Integer), "Datum", GetType(Date), "AdrNr", GetType(Integer),
            "Woher", GetType(String), "System", GetType(String), "TransportMethode", GetType(String),
            "SummeBrutto", GetType(Decimal), "ZahlungsMethode", GetType(String), "Bezahlt", GetType(Boolean),
            "Notiz", GetType(String), "Status", GetType(String), "Zustellzeit", GetType(String))

        Public ReadOnly Property ofadressen As New TypedTable(Of ofadressenRow)("ofadressen", Function(b) New ofadressenRow(b),
            "IDNR", GetType(Integer), "Name", GetType(String), "Email", GetType(String), "Tel", GetType(String),
            "Mobil", GetType(String), "Ort", GetType(String), "PLZ", GetType(String), "Adresse", GetType(String),
            "Status", GetType(String), "layoutX", GetType(Integer), "layoutY", GetType(Integer))

        Public ReadOnly Property _buchvorgang_artikel As New TypedTable(Of _buchvorgang_artikelRow)("buchvorgang-artikel", Function(b) New _buchvorgang_artikelRow(b),
            "Typ", GetType(String), "Nummer", GetType(Integer), "ArtNr", GetType(String), "Bezeichnung", GetType(String),
            "MWSTSatz", GetType(Decimal), "Stk", GetType(Decimal), "Preis_Brutto", GetType(Decimal))

        Public Sub New()
            Tables.AddRange({buchvorgang, ofadressen, _buchvorgang_artikel})
        End Sub

        ''' <summary>A table whose rows are TRow: given as name/type pairs, made by makeRow.</summary>
        Public Class TypedTable(Of TRow As DataRow)
            Inherits DataTable
            Private ReadOnly makeRow As Func(Of DataRowBuilder, TRow)

            Public Sub New(name As String, makeRow As Func(Of DataRowBuilder, TRow), ParamArray columns() As Object)
                MyBase.New(name)
                Me.makeRow = makeRow
                For i = 0 To columns.Length - 1 Step 2
                    Me.Columns.Add(CStr(columns(i)), CType(columns(i + 1), Type))
                Next
            End Sub

            Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
                Return makeRow(builder)
            End Function

            Protected Overrides Function GetRowType() As Type
                Return GetType(TRow)
            End Function
        End Class

        ''' <summary>Base of the typed rows: a column's value, or Nothing (the type's default) when NULL.</summary>
        Public MustInherit Class TypedRow
            Inherits DataRow

            Protected Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Protected Function Value(Of T)(column As String) As T
                If IsNull(column) Then Return Nothing
                Return DirectCast(Me(column), T)
            End Function
        End Class

        Public Class buchvorgangRow
            Inherits TypedRow
            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub
            Public ReadOnly Property Datum As Date
                Get
                    Return Value(Of Date)("Datum")
                End Get
            End Property
            Public ReadOnly Property Woher As String
                Get
                    Return Value(Of String)("Woher")
                End Get
            End Property
            Public ReadOnly Property System As String
                Get
                    Return Value(Of String)("System")
                End Get
            End Property
            Public ReadOnly Property TransportMethode As String
                Get
                    Return Value(Of String)("TransportMethode")
                End Get
            End Property
            Public ReadOnly Property SummeBrutto As Decimal
                Get
                    Return Value(Of Decimal)("SummeBrutto")
                End Get
            End Property
            Public ReadOnly Property ZahlungsMethode As String
                Get
                    Return Value(Of String)("ZahlungsMethode")
                End Get
            End Property
            Public ReadOnly Property Bezahlt As Boolean
                Get
                    Return Value(Of Boolean)("Bezahlt")
                End Get
            End Property
            Public ReadOnly Property Notiz As String
                Get
                    Return Value(Of String)("Notiz")
                End Get
            End Property
            Public ReadOnly Property Status As String
                Get
                    Return Value(Of String)("Status")
                End Get
            End Property
            Public ReadOnly Property Zustellzeit As String
                Get
                    Return Value(Of String)("Zustellzeit")
                End Get
            End Property
            Public Function IsWoherNull() As Boolean
                Return IsNull("Woher")
            End Function
            Public Function IsTransportMethodeNull() As Boolean
                Return IsNull("TransportMethode")
            End Function
            Public Function IsSummeBruttoNull() As Boolean
                Return IsNull("SummeBrutto")
            End Function
            Public Function IsZahlungsMethodeNull() As Boolean
                Return IsNull("ZahlungsMethode")
            End Function
            Public Function IsStatusNull() As Boolean
                Return IsNull("Status")
            End Function
            Public Function IsZustellzeitNull() As Boolean
                Return IsNull("Zustellzeit")
            End Function
        End Class

        Public Class ofadressenRow
            Inherits TypedRow
            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub
            Public ReadOnly Property Name As String
                Get
                    Return Value(Of String)("Name")
                End Get
            End Property
            Public ReadOnly Property Email As String
                Get
                    Return Value(Of String)("Email")
                End Get
            End Property
            Public ReadOnly Property Tel As String
                Get
                    Return Value(Of String)("Tel")
                End Get
            End Property
            Public ReadOnly Property Mobil As String
                Get
                    Return Value(Of String)("Mobil")
                End Get
            End Property
            Public ReadOnly Property Ort As String
                Get
                    Return Value(Of String)("Ort")
                End Get
            End Property
            Public ReadOnly Property PLZ As String
                Get
                    Return Value(Of String)("PLZ")
                End Get
            End Property
            Public ReadOnly Property Adresse As String
                Get
                    Return Value(Of String)("Adresse")
                End Get
            End Property
            Public Function IsNameNull() As Boolean
                Return IsNull("Name")
            End Function
            Public Function IsEmailNull() As Boolean
                Return IsNull("Email")
            End Function
            Public Function IsTelNull() As Boolean
                Return IsNull("Tel")
            End Function
            Public Function IsMobilNull() As Boolean
                Return IsNull("Mobil")
            End Function
            Public Function IsOrtNull() As Boolean
                Return IsNull("Ort")
            End Function
            Public Function IsPLZNull() As Boolean
                Return IsNull("PLZ")
            End Function
            Public Function IsAdresseNull() As Boolean
                Return IsNull("Adresse")
            End Function
        End Class

        Public Class _buchvorgang_artikelRow
            Inherits TypedRow
            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub
            Public ReadOnly Property ArtNr As String
                Get
                    Return Value(Of String)("ArtNr")
                End Get
            End Property
            Public ReadOnly Property Bezeichnung As String
                Get
                    Return Value(Of String)("Bezeichnung")
                End Get
            End Property
            Public ReadOnly Property MWSTSatz As Decimal
                Get
                    Return Value(Of Decimal)("MWSTSatz")
                End Get
            End Property
            Public ReadOnly Property Stk As Decimal
                Get
                    Return Value(Of Decimal)("Stk")
                End Get
            End Property
            Public ReadOnly Property Preis_Brutto As Decimal
                Get
                    Return Value(Of Decimal)("Preis_Brutto")
                End Get
            End Property
        End Class
    End Class

    Public Module ModuleBuchVorgangDaten
        ''' <summary>Fills ds with the order typ-nummer, its address and its lines from the host database.</summary>
        Public Sub LadeVorgangNummer(ds As dsVorgaenge, typ As String, nummer As Integer)
            Using con As New MySqlConnection(IntraSell_DLL.FunctionsDB.GetConnString())
                Fill(ds.buchvorgang, con, "select * from buchVorgang where Typ=@typ and Nummer=@nummer", typ, nummer)
                Fill(ds.ofadressen, con, "select a.* from ofAdressen a join buchVorgang v on a.IDNR = v.AdrNr where v.Typ=@typ and v.Nummer=@nummer", typ, nummer)
                Fill(ds._buchvorgang_artikel, con, "select * from `buchvorgang-artikel` where Typ=@typ and Nummer=@nummer order by ID", typ, nummer)
            End Using
        End Sub

        Private Sub Fill(table As DataTable, con As MySqlConnection, sql As String, typ As String, nummer As Integer)
            Dim cmd As New MySqlCommand(sql, con)
            cmd.Parameters.AddWithValue("@typ", typ)
            cmd.Parameters.AddWithValue("@nummer", nummer)
            Call New MySqlDataAdapter(cmd).Fill(table)
        End Sub
    End Module
End Namespace
