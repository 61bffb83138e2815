' Shared piece of the stand-ins for SQL Server and SQL Server Compact, which have no host here:
' rewrites the T-SQL forms the program sends that SQLite doesn't take into SQLite's own.
Imports System.Text.RegularExpressions

Namespace SqlBridge
    Public Module TSql
        ''' <summary>What SERVERPROPERTY('Edition') answers: the name of this stand-in.</summary>
        Public Const Edicao As String = "SQL Server stand-in over SQLite"

        Private Const Op As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline

        Public Function Reescrever(ByVal sql As String) As String
            ' SET options the client sends around KeyInfo readers (SET NO_BROWSETABLE ON): nothing to do here.
            sql = Regex.Replace(sql, "(^|;)\s*SET\s+\w+\s+(ON|OFF)\s*(?=;|$)", "$1", Op)
            ' CONVERT(nvarchar(n), GETDATE(), 120 | 108): date 'yyyy-mm-dd hh:mi:ss' or time 'hh:mi:ss', cut to n.
            sql = Regex.Replace(sql, "CONVERT\s*\(\s*n?varchar\s*\(\s*(\d+)\s*\)\s*,\s*GETDATE\s*\(\s*\)\s*,\s*(120|108)\s*\)",
                Function(m) "substr(strftime('" & If(m.Groups(2).Value = "120", "%Y-%m-%d %H:%M:%S", "%H:%M:%S") &
                    "','now','localtime'),1," & m.Groups(1).Value & ")", Op)
            sql = Regex.Replace(sql, "\bGETDATE\s*\(\s*\)", "datetime('now','localtime')", Op)
            sql = Regex.Replace(sql, "\bISNULL\s*\(", "IFNULL(", Op)
            sql = Regex.Replace(sql, "\bSERVERPROPERTY\s*\(\s*'Edition'\s*\)", "'" & Edicao & "'", Op)
            ' SELECT TOP n … → SELECT … LIMIT n
            sql = Regex.Replace(sql, "^(\s*SELECT\s+(?:DISTINCT\s+)?)TOP\s*\(?\s*(\d+)\s*\)?\s+(.*?)[\s;]*$", "$1$3 LIMIT $2", Op)
            ' UPDATE T SET … FROM T AS A <joins> WHERE c → UPDATE T SET … WHERE rowid IN (SELECT A.rowid FROM T AS A <joins> WHERE c)
            sql = Regex.Replace(sql, "^\s*UPDATE\s+(\w+)\s+SET\s+(.*?)\s+FROM\s+(\w+\s+AS\s+(\w+)\s.*?)\s+WHERE\s+(.*)$",
                "UPDATE $1 SET $2 WHERE rowid IN (SELECT $4.rowid FROM $3 WHERE $5)", Op)
            If Regex.IsMatch(sql, "^\s*CREATE\s+TABLE\b", Op) Then sql = CriarTabela(sql)
            Return sql
        End Function

        ''' <summary>CREATE TABLE: IDENTITY(1,1) becomes SQLite's own numbering, text compares without case.</summary>
        Private Function CriarTabela(ByVal sql As String) As String
            sql = Regex.Replace(sql, "\b(NON)?CLUSTERED\b|\bCOLLATE\s+\w+", "", Op)
            Dim identidade As String = "(\S+)\s+(?:BIG|SMALL|TINY)?INT(?:EGER)?(?:\s+NOT\s+NULL|\s+NULL)?\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)(?:\s+NOT\s+NULL|\s+NULL|\s+PRIMARY\s+KEY)*"
            If Regex.IsMatch(sql, identidade, Op) Then
                sql = Regex.Replace(sql, identidade, "$1 INTEGER PRIMARY KEY AUTOINCREMENT", Op)
                sql = Regex.Replace(sql, ",\s*(CONSTRAINT\s+\S+\s+)?PRIMARY\s+KEY\s*\([^)]*\)", "", Op)
            End If
            sql = Regex.Replace(sql, "\(\s*MAX\s*\)", "", Op)
            Return Regex.Replace(sql, "\b(N?VARCHAR|N?CHAR|N?TEXT)\b(\s*\(\s*\d+\s*\))?", "$0 COLLATE NOCASE", Op)
        End Function
    End Module
End Namespace
