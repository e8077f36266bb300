' Stand-in for the host program's library IntraSell_Net_Base: export and import of the host's articles
' (table artikel) as CSV "ArtNr;Bezeichnung;Preis;MWST".
Imports System.Globalization
Imports System.Text

Namespace IntraSell_Net_Base
    Public Class ExportArtikel
        ''' <summary>The articles as CSV, header first; only the online ones while WEBORDER_NUR_ONLINE_PRODUKTE_EXPORTIEREN is true.</summary>
        Public Shared Function ExportArtikelCSV() As String
            Dim sql = "select ArtNr, Bezeichnung, Preis, MWST from artikel"
            If IntraSell_DLL.FunctionsVars.VarValue_DefaultBool("WEBORDER_NUR_ONLINE_PRODUKTE_EXPORTIEREN", True) Then sql &= " where Online=1"
            Dim dt = IntraSell_DLL.ModuleCommons.OpenRecordsetInMemoryWithNewConnection(IntraSell_DLL.ModuleCommons.Command(sql & " order by ArtNr"))
            Dim csv As New StringBuilder("ArtNr;Bezeichnung;Preis;MWST" & vbCrLf)
            For Each row As DataRow In dt.Rows
                csv.Append(String.Join(";", row.ItemArray.Select(Function(v) Convert.ToString(v, CultureInfo.InvariantCulture))) & vbCrLf)
            Next
            Return csv.ToString()
        End Function
    End Class

    Public Class ImportArtikelCSV
        ''' <summary>Writes the CSV's articles (header skipped) into artikel, inserting or updating by ArtNr, then raises ArtikelStammdatenGeaendert.</summary>
        Public Shared Sub ImportArtikelCSV(csv As String)
            For Each line In csv.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Skip(1)
                Dim f = line.TrimEnd(vbCr(0)).Split(";"c)
                If f.Length < 4 Then Continue For
                IntraSell_DLL.ModuleCommons.RunSQL(IntraSell_DLL.ModuleCommons.Command(
                    "insert into artikel (ArtNr, Bezeichnung, Preis, MWST) values (@p0, @p1, @p2, @p3) " &
                    "on duplicate key update Bezeichnung=values(Bezeichnung), Preis=values(Preis), MWST=values(MWST)",
                    f(0), f(1), Number(f(2)), Number(f(3))))
            Next
            IntraSell_DLL.ModuleArtikel.RaiseArtikelStammdatenGeaendert()
        End Sub

        Private Shared Function Number(text As String) As Object
            If text = "" Then Return DBNull.Value
            Return Decimal.Parse(text, CultureInfo.InvariantCulture)
        End Function
    End Class
End Namespace
