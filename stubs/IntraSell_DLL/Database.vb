' Stand-in for the host program's library IntraSell_DLL: the host's connection to its MariaDB
' database, the recordset helpers, the host's variables, order properties and the article event.
Imports MySql.Data.MySqlClient

Namespace IntraSell_DLL
    Public Class IntraSellConn
        Public Sub Init(connString As String)
            FunctionsDB.CurrentDB = New MySqlConnection(connString)
        End Sub
    End Class

    Public Module FunctionsDB
        Public Property CurrentDB As MySqlConnection

        Public Function GetConnString() As String
            Return CurrentDB?.ConnectionString
        End Function
    End Module

    Public Module ModuleCommons
        ''' <summary>Runs sql on the host connection; Nothing after a logged SQL error.</summary>
        Public Function OpenRecordsetInMemory(sql As String) As DataTable
            Try
                Return OpenRecordsetInMemoryWithNewConnection(New MySqlCommand(sql, New MySqlConnection(GetConnString())))
            Catch ex As MySqlException
                ModuleLog.WriteLog("SQL Fehler: " & ex.Message & " in " & sql)
                Return Nothing
            End Try
        End Function

        Public Function OpenRecordsetInMemoryWithNewConnection(cmd As MySqlCommand) As DataTable
            Dim dt As New DataTable
            Call New MySqlDataAdapter(cmd).Fill(dt)
            Return dt
        End Function

        Public Sub RunSQL(cmd As MySqlCommand)
            cmd.Connection.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                cmd.Connection.Close()
            End Try
        End Sub

        Friend Function Command(sql As String, ParamArray values() As Object) As MySqlCommand
            Dim cmd As New MySqlCommand(sql, New MySqlConnection(GetConnString()))
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return cmd
        End Function
    End Module

    Public Module FunctionsVars
        Public Function FirstRow(sql As String) As Object
            Dim dt = OpenRecordsetInMemory(sql)
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return Nothing
            Return dt.Rows(0)(0)
        End Function

        Public Function ExistsVarValue(name As String) As Boolean
            Return OpenRecordsetInMemoryWithNewConnection(Command("select Wert from variablen where Name=@p0", name)).Rows.Count > 0
        End Function

        Public Function VarValue(name As String) As String
            Dim dt = OpenRecordsetInMemoryWithNewConnection(Command("select Wert from variablen where Name=@p0", name))
            If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)(0)) Then Return ""
            Return CStr(dt.Rows(0)(0))
        End Function

        Public Function VarValue_Default(name As String, def As String) As String
            If Not ExistsVarValue(name) Then SetVarValue(name, def)
            Return VarValue(name)
        End Function

        Public Function VarValueBool(name As String) As Boolean
            Dim b As Boolean
            Boolean.TryParse(VarValue(name), b)
            Return b
        End Function

        Public Function VarValue_DefaultBool(name As String, def As Boolean) As Boolean
            If Not ExistsVarValue(name) Then SetVarValueBool(name, def)
            Return VarValueBool(name)
        End Function

        Public Sub SetVarValue(name As String, value As String)
            RunSQL(Command("replace into variablen (Name, Wert) values (@p0, @p1)", name, value))
        End Sub

        Public Sub SetVarValueBool(name As String, value As Boolean)
            SetVarValue(name, value.ToString())
        End Sub

        Public Sub DeleteVar(name As String)
            RunSQL(Command("delete from variablen where Name=@p0", name))
        End Sub
    End Module

    Public Class IntraSellVorgang
        Public Sub Init(connString As String)
            If FunctionsDB.CurrentDB Is Nothing Then FunctionsDB.CurrentDB = New MySqlConnection(connString)
        End Sub

        Public Sub SetVorgangEigenschaft(typ As String, nummer As Integer, name As String, value As String)
            RunSQL(Command("replace into vorgangEigenschaften (Typ, Nummer, Name, Wert) values (@p0, @p1, @p2, @p3)", typ, nummer, name, value))
        End Sub
    End Class

    Public Module ModuleArtikel
        Public Event ArtikelStammdatenGeaendert()

        Public Sub RaiseArtikelStammdatenGeaendert()
            RaiseEvent ArtikelStammdatenGeaendert()
        End Sub
    End Module
End Namespace
