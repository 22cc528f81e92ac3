' Stand-in for the Oracle (Provider=MSDAORA) and SQL Server (Provider=SQLOLEDB) servers that the
' program reaches through System.Data.OleDb. No such server can be had here, so the OleDb stand-in
' (OleDb.vb) runs SQLite (Mono.Data.Sqlite) on the database file beside the executable that Data
' Source names as a service name (a plain name, as the program names its stylesheet after it),
' calls Attach once for each connection it opens and Translate before every command it runs.
' Translate answers the data-dictionary views the program reads - Oracle's ALL_TABLES, ALL_VIEWS,
' ALL_SYNONYMS, ALL_SOURCE, USER_TRIGGERS, USER_TAB_COLUMNS, USER_CONSTRAINTS, USER_CONS_COLUMNS,
' USER_INDEXES, USER_IND_COLUMNS and SQL Server's sysobjects, syscomments, syscolumns, systypes - by
' filling TEMP tables of those names from the file's real schema (sqlite_master and the
' table_xinfo, index_list, index_xinfo and foreign_key_list pragmas; constraint names and CHECK
' conditions from the CREATE TABLE text), and rewrites what SQLite lacks of the program's SQL:
' ROWID, COMMIT, CREATE OR REPLACE VIEW (Oracle) and ALTER VIEW (SQL Server). TO_DATE is the SQLite
' function OracleToDate below. A SQLite file has no users, so every object belongs to the user who
' logs on (User ID, in upper case as Oracle keeps names); it has no synonyms, procedures, functions
' or packages, so those views are empty. Oracle names are shown in upper case, as Oracle stores
' unquoted names; a SQL Server object id is the object's rowid in sqlite_master.
Imports System.Collections.Generic
Imports System.Globalization
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb

    Friend Module OleDbServerEmulation

        Private ReadOnly OraViews() As String = {"ALL_TABLES", "ALL_VIEWS", "ALL_SYNONYMS", "ALL_SOURCE", "USER_TRIGGERS", _
            "USER_TAB_COLUMNS", "USER_CONSTRAINTS", "USER_CONS_COLUMNS", "USER_INDEXES", "USER_IND_COLUMNS"}
        Private ReadOnly MsViews() As String = {"SYSOBJECTS", "SYSCOMMENTS", "SYSCOLUMNS", "SYSTYPES"}

        ' SQL Server's base types: name, xtype, bytes (0 = sized per column), precision, scale, variable length.
        Private ReadOnly MsTypes() As String = {"bigint 127 8 19 0 0", "binary 173 0 0 0 0", "bit 104 1 1 0 0", _
            "char 175 0 0 0 0", "datetime 61 8 23 3 0", "decimal 106 0 18 0 0", "float 62 8 53 0 0", _
            "image 34 16 0 0 1", "int 56 4 10 0 0", "money 60 8 19 4 0", "nchar 239 0 0 0 0", _
            "ntext 99 16 0 0 1", "numeric 108 0 18 0 0", "nvarchar 231 0 0 0 1", "real 59 4 24 0 0", _
            "smalldatetime 58 4 16 0 0", "smallint 52 2 5 0 0", "smallmoney 122 4 10 4 0", _
            "sql_variant 98 8016 0 0 1", "text 35 16 0 0 1", "timestamp 189 8 0 0 0", "tinyint 48 1 3 0 0", _
            "uniqueidentifier 36 16 0 0 0", "varbinary 165 0 0 0 1", "varchar 167 0 0 0 1"}

        Friend Sub Attach(ByVal conn As SqliteConnection, ByVal oracle As Boolean)
            ' Both servers enforce foreign keys; SQLite does so only when asked.
            Exec(conn, "PRAGMA foreign_keys = ON")
        End Sub

        Friend Function Translate(ByVal conn As SqliteConnection, ByVal oracle As Boolean, ByVal sql As String) As String
            Dim toks As List(Of Tok) = Lex(sql)
            Dim n As Integer = toks.Count
            Dim i As Integer
            If n > 0 AndAlso toks(n - 1).Text = ";" Then n = n - 1
            If n = 0 Then Return sql
            ' OLE DB runs every statement in auto-commit mode, so COMMIT has nothing left to do.
            If oracle AndAlso Kw(toks(0), "COMMIT") AndAlso (n = 1 OrElse (n = 2 AndAlso Kw(toks(1), "WORK"))) Then Return ""
            If oracle AndAlso n > 5 AndAlso Kw(toks(0), "CREATE") AndAlso Kw(toks(1), "OR") AndAlso Kw(toks(2), "REPLACE") Then
                i = 3
                If Kw(toks(i), "FORCE") Or Kw(toks(i), "NOFORCE") Then i = i + 1
                If Kw(toks(i), "VIEW") Then Return ReplaceView(conn, sql, toks, i, False, Kw(toks(3), "FORCE"))
            End If
            If Not oracle AndAlso n > 4 AndAlso Kw(toks(0), "ALTER") AndAlso Kw(toks(1), "VIEW") Then
                Return ReplaceView(conn, sql, toks, 1, True, False)
            End If

            Dim wanted As New List(Of String)
            For Each t As Tok In toks
                If (t.Kind = "w"c Or t.Kind = "q"c) AndAlso Array.IndexOf(If(oracle, OraViews, MsViews), UCase(t.Text)) >= 0 _
                    AndAlso Not wanted.Contains(UCase(t.Text)) Then wanted.Add(UCase(t.Text))
            Next
            If wanted.Count > 0 Then BuildDictionary(conn, oracle, wanted)

            ' Oracle's ROWID pseudo-column: SQLite names a bare ROWID after an INTEGER PRIMARY KEY
            ' column or "rowid", so it is given the name ROWID that the program reads back. The
            ' dictionary column DEFERRABLE is a keyword to SQLite, so it is quoted.
            If oracle Then
                For i = n - 1 To 1 Step -1
                    If Kw(toks(i), "ROWID") AndAlso (i = n - 1 OrElse Kw(toks(i + 1), "FROM") OrElse toks(i + 1).Text = ",") Then
                        Dim j As Integer = i - 1
                        If j >= 2 AndAlso toks(j).Text = "." Then j = j - 2
                        If toks(j).Text = "," OrElse Kw(toks(j), "SELECT") OrElse Kw(toks(j), "DISTINCT") Then
                            ' The value given back is SQLite's integer rowid, unlike Oracle, whose
                            ' ROWID is an encoded row address read as text.
                            sql = sql.Substring(0, toks(i).Ends) & " AS ROWID" & sql.Substring(toks(i).Ends)
                        End If
                    ElseIf Kw(toks(i), "DEFERRABLE") And wanted.Count > 0 Then
                        sql = sql.Substring(0, toks(i).Start) & """" & toks(i).Text & """" & sql.Substring(toks(i).Ends)
                    End If
                Next
            End If
            Return sql
        End Function

        ' CREATE OR REPLACE [FORCE] VIEW name [(columns)] AS query (Oracle) or ALTER VIEW name ... AS
        ' query (SQL Server): the old view is dropped and the new one created in one savepoint, and
        ' unless FORCE the new query must compile, so a failing statement leaves the old view in place.
        Private Function ReplaceView(ByVal conn As SqliteConnection, ByVal sql As String, ByVal toks As List(Of Tok), ByVal iView As Integer, ByVal mustExist As Boolean, ByVal force As Boolean) As String
            Dim i As Integer = iView + 1
            If i + 2 < toks.Count AndAlso toks(i + 1).Text = "." Then i = i + 2
            Dim nameTok As Tok = toks(i)
            Dim viewName As String = sql.Substring(nameTok.Start, nameTok.Ends - nameTok.Start)
            Dim cols As String = ""
            i = i + 1
            If i < toks.Count AndAlso toks(i).Text = "(" Then
                Dim j As Integer = Balanced(toks, i)
                cols = " " & sql.Substring(toks(i).Start, toks(j).Ends - toks(i).Start)
                i = j + 1
            End If
            While i < toks.Count AndAlso Not Kw(toks(i), "AS")
                i = i + 1
            End While
            If i + 1 >= toks.Count Then Throw New SqliteException("missing AS query in view statement")
            Dim query As String = sql.Substring(toks(i + 1).Start)

            Exec(conn, "SAVEPOINT oledb_view")
            Try
                If mustExist AndAlso Rows(conn, "SELECT name FROM main.sqlite_master WHERE type = 'view' AND name = ? COLLATE NOCASE", nameTok.Text).Count = 0 Then
                    Throw New SqliteException("Invalid object name '" & nameTok.Text & "'.")
                End If
                Exec(conn, "DROP VIEW IF EXISTS " & viewName)
                Exec(conn, "CREATE VIEW " & viewName & cols & " AS " & query)
                If Not force Then Rows(conn, "SELECT * FROM " & viewName & " LIMIT 0")
                Exec(conn, "RELEASE oledb_view")
            Catch ex As Exception
                Exec(conn, "ROLLBACK TO oledb_view")
                Exec(conn, "RELEASE oledb_view")
                Throw
            End Try
            Return ""
        End Function

#Region "Dictionary views"
        Private Sub BuildDictionary(ByVal conn As SqliteConnection, ByVal oracle As Boolean, ByVal wanted As List(Of String))
            Dim objs As List(Of DbObject) = ReadSchema(conn)
            Dim owner As String = OwnerOf(conn)
            Dim rs As List(Of Object())
            Dim o, p As DbObject
            Dim c As DbColumn
            Dim k As DbCons
            Dim x As DbIndex
            Dim i As Integer

            Exec(conn, "SAVEPOINT oledb_dictionary")
            Try
                For Each name As String In wanted
                    rs = New List(Of Object())
                    Select Case name
                        Case "ALL_TABLES"
                            For Each o In objs
                                If o.Type = "table" And Not o.Internal Then rs.Add(New Object() {owner, OraName(o.Name)})
                            Next
                            Fill(conn, name, "OWNER TEXT, TABLE_NAME TEXT", rs)
                        Case "ALL_VIEWS"
                            For Each o In objs
                                If o.Type = "view" Then
                                    Dim text As String = ViewQuery(o.Sql)
                                    rs.Add(New Object() {owner, OraName(o.Name), Len(text), text})
                                End If
                            Next
                            Fill(conn, name, "OWNER TEXT, VIEW_NAME TEXT, TEXT_LENGTH INTEGER, TEXT TEXT", rs)
                        Case "ALL_SYNONYMS"
                            Fill(conn, name, "OWNER TEXT, SYNONYM_NAME TEXT, TABLE_OWNER TEXT, TABLE_NAME TEXT, DB_LINK TEXT", rs)
                        Case "ALL_SOURCE"
                            Fill(conn, name, "OWNER TEXT, NAME TEXT, TYPE TEXT, LINE INTEGER, TEXT TEXT", rs)
                        Case "USER_TRIGGERS"
                            For Each o In objs
                                If o.Type = "trigger" Then rs.Add(OraTrigger(o, objs, owner))
                            Next
                            Fill(conn, name, "TRIGGER_NAME TEXT, TRIGGER_TYPE TEXT, TRIGGERING_EVENT TEXT, TABLE_OWNER TEXT, " & _
                                "BASE_OBJECT_TYPE TEXT, TABLE_NAME TEXT, COLUMN_NAME TEXT, REFERENCING_NAMES TEXT, WHEN_CLAUSE TEXT, " & _
                                "STATUS TEXT, DESCRIPTION TEXT, ACTION_TYPE TEXT, TRIGGER_BODY TEXT", rs)
                        Case "USER_TAB_COLUMNS"
                            For Each o In objs
                                If (o.Type = "table" Or o.Type = "view") And Not o.Internal Then
                                    For Each c In o.Cols
                                        Dim ty() As Object = OraType(c.Decl)
                                        rs.Add(New Object() {OraName(o.Name), OraName(c.Name), ty(0), ty(1), ty(2), ty(3), _
                                            IIf(c.NotNull Or c.Pk > 0, "N", "Y"), c.Colid, IIf(c.Dflt Is Nothing, Nothing, Len(c.Dflt)), c.Dflt})
                                    Next
                                End If
                            Next
                            Fill(conn, name, "TABLE_NAME TEXT, COLUMN_NAME TEXT, DATA_TYPE TEXT, DATA_LENGTH INTEGER, DATA_PRECISION INTEGER, " & _
                                "DATA_SCALE INTEGER, NULLABLE TEXT, COLUMN_ID INTEGER, DEFAULT_LENGTH INTEGER, DATA_DEFAULT TEXT", rs)
                        Case "USER_CONSTRAINTS"
                            For Each o In objs
                                For Each k In o.Cons
                                    ' STATUS is always ENABLED, VALIDATED is always VALIDATED and
                                    ' LAST_CHANGE is always null here. Oracle shows a disabled or
                                    ' unvalidated constraint as such and keeps the date of its
                                    ' last status change.
                                    rs.Add(New Object() {owner, k.Name, k.Kind, OraName(o.Name), k.Cond, IIf(k.Kind = "R", owner, Nothing), _
                                        k.RefName, k.DeleteRule, "ENABLED", IIf(k.Deferrable, "DEFERRABLE", "NOT DEFERRABLE"), _
                                        IIf(k.Deferred, "DEFERRED", "IMMEDIATE"), "VALIDATED", IIf(k.Generated, "GENERATED NAME", "USER NAME"), Nothing})
                                Next
                            Next
                            Fill(conn, name, "OWNER TEXT, CONSTRAINT_NAME TEXT, CONSTRAINT_TYPE TEXT, TABLE_NAME TEXT, SEARCH_CONDITION TEXT, " & _
                                "R_OWNER TEXT, R_CONSTRAINT_NAME TEXT, DELETE_RULE TEXT, STATUS TEXT, ""DEFERRABLE"" TEXT, DEFERRED TEXT, " & _
                                "VALIDATED TEXT, GENERATED TEXT, LAST_CHANGE DATE", rs)
                        Case "USER_CONS_COLUMNS"
                            For Each o In objs
                                For Each k In o.Cons
                                    For i = 0 To k.Cols.Count - 1
                                        rs.Add(New Object() {owner, k.Name, OraName(o.Name), OraName(k.Cols(i)), IIf(k.Kind = "C", Nothing, i + 1)})
                                    Next
                                Next
                            Next
                            Fill(conn, name, "OWNER TEXT, CONSTRAINT_NAME TEXT, TABLE_NAME TEXT, COLUMN_NAME TEXT, POSITION INTEGER", rs)
                        Case "USER_INDEXES"
                            For Each o In objs
                                For Each x In o.Idx
                                    ' COMPRESSION is always DISABLED and STATUS is always VALID
                                    ' here. Oracle reports a compressed index as ENABLED and an
                                    ' unusable one as UNUSABLE.
                                    rs.Add(New Object() {x.Name, IIf(x.Expr, "FUNCTION-BASED NORMAL", "NORMAL"), owner, OraName(o.Name), "TABLE", _
                                        IIf(x.Unique, "UNIQUE", "NONUNIQUE"), "DISABLED", "VALID"})
                                Next
                            Next
                            Fill(conn, name, "INDEX_NAME TEXT, INDEX_TYPE TEXT, TABLE_OWNER TEXT, TABLE_NAME TEXT, TABLE_TYPE TEXT, " & _
                                "UNIQUENESS TEXT, COMPRESSION TEXT, STATUS TEXT", rs)
                        Case "USER_IND_COLUMNS"
                            For Each o In objs
                                For Each x In o.Idx
                                    For i = 0 To x.Cols.Count - 1
                                        c = o.Col(x.Cols(i))
                                        rs.Add(New Object() {x.Name, OraName(o.Name), OraName(x.Cols(i)), i + 1, _
                                            If(c Is Nothing, Nothing, OraType(c.Decl)(1)), IIf(x.Desc(i), "DESC", "ASC")})
                                    Next
                                Next
                            Next
                            Fill(conn, name, "INDEX_NAME TEXT, TABLE_NAME TEXT, COLUMN_NAME TEXT, COLUMN_POSITION INTEGER, COLUMN_LENGTH INTEGER, DESCEND TEXT", rs)
                        Case "SYSOBJECTS"
                            ' Keys and constraints get no rows of their own here. SQL Server's
                            ' sysobjects also lists each PRIMARY KEY, UNIQUE, FOREIGN KEY and
                            ' CHECK constraint, with xtype PK, UQ, F or C.
                            For Each o In objs
                                If o.Type = "table" Or o.Type = "view" Then
                                    rs.Add(New Object() {o.Name, o.Id, IIf(o.Type = "view", "V", IIf(o.Internal, "S", "U")), 1, 0, IIf(o.Type = "view", "V", IIf(o.Internal, "S", "U"))})
                                    For Each c In o.Cols
                                        If c.Dflt IsNot Nothing Then rs.Add(New Object() {"DF_" & o.Name & "_" & c.Name, DefaultId(o, c), "D", 1, o.Id, "D"})
                                    Next
                                ElseIf o.Type = "trigger" Then
                                    p = Find(objs, o.TblName)
                                    rs.Add(New Object() {o.Name, o.Id, "TR", 1, IIf(p Is Nothing, 0, p.Id), "TR"})
                                End If
                            Next
                            Fill(conn, name, "name TEXT, id INTEGER, xtype TEXT, uid INTEGER, parent_obj INTEGER, type TEXT", rs)
                        Case "SYSCOMMENTS"
                            ' The text of an object is kept in rows of up to 4000 characters.
                            For Each o In objs
                                Dim text As String = Nothing
                                If o.Type = "view" Or o.Type = "trigger" Then text = o.Sql
                                If text IsNot Nothing Then
                                    For i = 0 To (Len(text) - 1) \ 4000
                                        rs.Add(New Object() {o.Id, 1, i + 1, Mid(text, i * 4000 + 1, 4000)})
                                    Next
                                End If
                                For Each c In o.Cols
                                    If c.Dflt IsNot Nothing And o.Type = "table" Then rs.Add(New Object() {DefaultId(o, c), 1, 1, "(" & c.Dflt & ")"})
                                Next
                            Next
                            Fill(conn, name, "id INTEGER, number INTEGER, colid INTEGER, text TEXT", rs)
                        Case "SYSCOLUMNS"
                            For Each o In objs
                                Dim fixedAt As Integer = 4, varAt As Integer = 0, bitAt As Integer = 0, bits As Integer = 0
                                For Each c In o.Cols
                                    Dim ty() As Object = MsType(c.Decl)
                                    Dim offset As Integer = 0
                                    ' Row layout: fixed-length columns at byte offsets after the
                                    ' 4-byte row header (8 bits share a byte), variable ones -1, -2, ...
                                    If c.Hidden = 2 Then
                                    ElseIf ty(5) = 1 Then
                                        varAt = varAt - 1
                                        offset = varAt
                                    ElseIf ty(0) = "bit" Then
                                        If bits Mod 8 = 0 Then bitAt = fixedAt : fixedAt = fixedAt + 1
                                        bits = bits + 1
                                        offset = bitAt
                                    Else
                                        offset = fixedAt
                                        fixedAt = fixedAt + ty(2)
                                    End If
                                    rs.Add(New Object() {o.Id, c.Colid, c.Name, ty(1), ty(1), ty(2), ty(3), ty(4), _
                                        IIf(c.NotNull Or c.Pk > 0, 0, 1), IIf(c.Dflt Is Nothing Or o.Type <> "table", 0, DefaultId(o, c)), 0, offset, _
                                        IIf(c.NotNull Or c.Pk > 0, 0, 8) + IIf(o.IsRowidKey(c), 128, 0), IIf(c.Hidden >= 2, 1, 0), c.Colid})
                                Next
                            Next
                            Fill(conn, name, "id INTEGER, colid INTEGER, name TEXT, xtype INTEGER, xusertype INTEGER, length INTEGER, prec INTEGER, " & _
                                "scale INTEGER, isnullable INTEGER, cdefault INTEGER, domain INTEGER, offset INTEGER, status INTEGER, " & _
                                "iscomputed INTEGER, colorder INTEGER", rs)
                        Case "SYSTYPES"
                            ' One row for each base type that the file's columns use.
                            Dim seen As New List(Of String)
                            For Each o In objs
                                For Each c In o.Cols
                                    Dim ty() As Object = MsType(c.Decl)
                                    If Not seen.Contains(ty(0)) Then
                                        seen.Add(ty(0))
                                        Dim d() As String = Split(MsTypes(MsTypeIndex(ty(0))), " ")
                                        rs.Add(New Object() {d(0), CInt(d(1)), CInt(d(1)), IIf(CInt(d(2)) > 0, CInt(d(2)), IIf(CInt(d(3)) > 0, 17, 8000)), CInt(d(3)), CInt(d(4)), CInt(d(5)), 1})
                                    End If
                                Next
                            Next
                            Fill(conn, name, "name TEXT, xtype INTEGER, xusertype INTEGER, length INTEGER, xprec INTEGER, xscale INTEGER, " & _
                                "variable INTEGER, allownulls INTEGER", rs)
                    End Select
                Next
                Exec(conn, "RELEASE oledb_dictionary")
            Catch ex As Exception
                Exec(conn, "ROLLBACK TO oledb_dictionary")
                Exec(conn, "RELEASE oledb_dictionary")
                Throw
            End Try
        End Sub

        Private Sub Fill(ByVal conn As SqliteConnection, ByVal name As String, ByVal decl As String, ByVal rs As List(Of Object()))
            Exec(conn, "DROP TABLE IF EXISTS temp." & name)
            Exec(conn, "CREATE TEMP TABLE " & name & " (" & decl & ")")
            For Each r As Object() In rs
                Exec(conn, "INSERT INTO temp." & name & " VALUES (" & Mid(Replace(Space(r.Length), " ", ",?"), 2) & ")", r)
            Next
        End Sub

        ' The user named by the connection string owns every object of the file.
        Private Function OwnerOf(ByVal conn As SqliteConnection) As String
            Dim b As New Global.System.Data.Common.DbConnectionStringBuilder()
            b.ConnectionString = conn.ConnectionString
            If b.ContainsKey("User ID") Then Return OraName(CStr(b("User ID")))
            Return ""
        End Function

        ' Oracle keeps a plain (unquoted) name in upper case; any other name keeps its case.
        Private Function OraName(ByVal name As String) As String
            If name Is Nothing Then Return Nothing
            If Text.RegularExpressions.Regex.IsMatch(name, "^[A-Za-z][A-Za-z0-9_$#]*$") Then Return UCase(name)
            Return name
        End Function

        Private Function DefaultId(ByVal o As DbObject, ByVal c As DbColumn) As Long
            Return o.Id * 65536 + c.Colid
        End Function

        Private Function Find(ByVal objs As List(Of DbObject), ByVal name As String) As DbObject
            For Each o As DbObject In objs
                If String.Compare(o.Name, name, True) = 0 Then Return o
            Next
            Return Nothing
        End Function

        ' The query of a view: its CREATE VIEW text after the AS that follows the name.
        Private Function ViewQuery(ByVal sql As String) As String
            Dim toks As List(Of Tok) = Lex(sql)
            Dim i As Integer
            For i = 0 To toks.Count - 2
                If Kw(toks(i), "AS") Then Return sql.Substring(toks(i + 1).Start)
                If toks(i).Text = "(" Then i = Balanced(toks, i)
            Next
            Return sql
        End Function

        ' One USER_TRIGGERS row from CREATE TRIGGER name [BEFORE|AFTER|INSTEAD OF] event ON table
        ' [FOR EACH ROW] [WHEN condition] BEGIN ... END. SQLite triggers always fire for each row.
        Private Function OraTrigger(ByVal o As DbObject, ByVal objs As List(Of DbObject), ByVal owner As String) As Object()
            Dim toks As List(Of Tok) = Lex(o.Sql)
            Dim i As Integer = 0
            Dim timing As String = "BEFORE", evt As String = "", whenText As String = Nothing
            Dim nameTok, stopTok As Tok
            While Not Kw(toks(i), "TRIGGER")
                i = i + 1
            End While
            i = i + 1
            If Kw(toks(i), "IF") Then i = i + 3
            If toks(i + 1).Text = "." Then i = i + 2
            nameTok = toks(i)
            For i = i + 1 To toks.Count - 1
                If Kw(toks(i), "BEFORE") Or Kw(toks(i), "AFTER") Or Kw(toks(i), "INSTEAD") Then
                    If evt = "" Then timing = UCase(toks(i).Text)
                ElseIf (Kw(toks(i), "INSERT") Or Kw(toks(i), "UPDATE") Or Kw(toks(i), "DELETE")) And evt = "" Then
                    evt = UCase(toks(i).Text)
                ElseIf Kw(toks(i), "WHEN") And whenText Is Nothing Then
                    stopTok = toks(i)
                    whenText = ""
                ElseIf Kw(toks(i), "BEGIN") Then
                    If whenText IsNot Nothing Then whenText = o.Sql.Substring(stopTok.Ends, toks(i).Start - stopTok.Ends).Trim() Else stopTok = toks(i)
                    Exit For
                End If
            Next
            Dim body As String = o.Sql.Substring(toks(i).Start)
            Dim p As DbObject = Find(objs, o.TblName)
            ' STATUS is always ENABLED, COLUMN_NAME is always null and REFERENCING_NAMES is fixed
            ' here. Oracle reports a disabled trigger as DISABLED, names the column of a
            ' nested-table trigger and shows any REFERENCING clause as written.
            Return New Object() {OraName(o.Name), IIf(timing = "INSTEAD", "INSTEAD OF", timing & " EACH ROW"), evt, owner, _
                IIf(p IsNot Nothing AndAlso p.Type = "view", "VIEW", "TABLE"), OraName(o.TblName), Nothing, _
                "REFERENCING NEW AS NEW OLD AS OLD", whenText, "ENABLED", _
                o.Sql.Substring(nameTok.Start, stopTok.Start - nameTok.Start).Trim(), "PL/SQL", body}
        End Function
#End Region

#Region "Types"
        ' Declared type "name(a,b)" split into the upper-case name and its numbers.
        Private Function SplitDecl(ByVal decl As String, ByRef args As List(Of Integer)) As String
            Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(decl & "", "^\s*([^(]*?)\s*(\((.*)\))?\s*$")
            args = New List(Of Integer)
            If m.Groups(3).Success Then
                For Each a As String In Split(m.Groups(3).Value, ",")
                    If IsNumeric(a) Then args.Add(CInt(a))
                Next
            End If
            Return Text.RegularExpressions.Regex.Replace(UCase(m.Groups(1).Value), "\s+", " ")
        End Function

        ' DATA_TYPE, DATA_LENGTH, DATA_PRECISION, DATA_SCALE of a column: Oracle's own type names are
        ' kept, ANSI names become what Oracle makes of them, others follow SQLite's affinity rules.
        Private Function OraType(ByVal decl As String) As Object()
            Dim a As List(Of Integer)
            Dim t As String = SplitDecl(decl, a)
            Dim n As Object = Arg(a, 0)
            Select Case t
                Case "VARCHAR2", "VARCHAR", "CHARACTER VARYING", "CHAR VARYING"
                    Return New Object() {"VARCHAR2", IIf(n Is Nothing, 4000, n), Nothing, Nothing}
                Case "NVARCHAR2", "NVARCHAR", "NATIONAL CHARACTER VARYING", "NATIONAL CHAR VARYING"
                    Return New Object() {"NVARCHAR2", IIf(n Is Nothing, 4000, 2 * n), Nothing, Nothing}
                Case "CHAR", "CHARACTER"
                    Return New Object() {"CHAR", IIf(n Is Nothing, 1, n), Nothing, Nothing}
                Case "NCHAR", "NATIONAL CHARACTER", "NATIONAL CHAR"
                    Return New Object() {"NCHAR", IIf(n Is Nothing, 2, 2 * n), Nothing, Nothing}
                Case "NUMBER"
                    Return New Object() {"NUMBER", 22, n, IIf(a.Count > 1, Arg(a, 1), IIf(n Is Nothing, Nothing, 0))}
                Case "NUMERIC", "DECIMAL", "DEC"
                    Return New Object() {"NUMBER", 22, IIf(n Is Nothing, 38, n), IIf(a.Count > 1, Arg(a, 1), 0)}
                Case "INTEGER", "INT", "SMALLINT"
                    Return New Object() {"NUMBER", 22, Nothing, 0}
                Case "FLOAT"
                    Return New Object() {"FLOAT", 22, IIf(n Is Nothing, 126, n), Nothing}
                Case "REAL"
                    Return New Object() {"FLOAT", 22, 63, Nothing}
                Case "DOUBLE PRECISION", "DOUBLE"
                    Return New Object() {"FLOAT", 22, 126, Nothing}
                Case "DATE", "DATETIME"
                    Return New Object() {"DATE", 7, Nothing, Nothing}
                Case "TIMESTAMP"
                    Return New Object() {"TIMESTAMP(" & IIf(n Is Nothing, 6, n) & ")", 11, Nothing, IIf(n Is Nothing, 6, n)}
                Case "LONG", "LONG RAW"
                    Return New Object() {t, 0, Nothing, Nothing}
                Case "CLOB", "NCLOB", "BLOB"
                    Return New Object() {t, 4000, Nothing, Nothing}
                Case "RAW"
                    Return New Object() {"RAW", IIf(n Is Nothing, 2000, n), Nothing, Nothing}
                Case "BINARY_FLOAT"
                    Return New Object() {t, 4, Nothing, Nothing}
                Case "BINARY_DOUBLE"
                    Return New Object() {t, 8, Nothing, Nothing}
            End Select
            If InStr(t, "INT") > 0 Then Return New Object() {"NUMBER", 22, Nothing, 0}
            If InStr(t, "CHAR") > 0 Or InStr(t, "CLOB") > 0 Or InStr(t, "TEXT") > 0 Then Return New Object() {"CLOB", 4000, Nothing, Nothing}
            If InStr(t, "BLOB") > 0 Or t = "" Then Return New Object() {"BLOB", 4000, Nothing, Nothing}
            If InStr(t, "REAL") > 0 Or InStr(t, "FLOA") > 0 Or InStr(t, "DOUB") > 0 Then Return New Object() {"FLOAT", 22, 126, Nothing}
            Return New Object() {"NUMBER", 22, Nothing, Nothing}
        End Function

        Private Function Arg(ByVal a As List(Of Integer), ByVal i As Integer) As Object
            If i < a.Count Then Return a(i)
            Return Nothing
        End Function

        Private Function MsTypeIndex(ByVal name As String) As Integer
            Dim i As Integer
            For i = 0 To MsTypes.Length - 1
                If Split(MsTypes(i), " ")(0) = name Then Return i
            Next
            Return -1
        End Function

        ' name, xtype, length, prec, scale, variable of a column in SQL Server terms: SQL Server's
        ' type names and synonyms are kept, others follow SQLite's affinity rules (no type at all
        ' holds any value, as sql_variant does).
        Private Function MsType(ByVal decl As String) As Object()
            Dim a As List(Of Integer)
            Dim t As String = LCase(SplitDecl(decl, a))
            Select Case t
                Case "integer" : t = "int"
                Case "character" : t = "char"
                Case "character varying", "char varying", "varchar2" : t = "varchar"
                Case "national character", "national char" : t = "nchar"
                Case "national character varying", "national char varying", "nvarchar2" : t = "nvarchar"
                Case "national text" : t = "ntext"
                Case "dec", "number" : t = "numeric"
                Case "double precision", "double" : t = "float"
                Case "rowversion" : t = "timestamp"
                Case "date", "time", "datetime2" : t = "datetime"
                Case "boolean" : t = "bit"
                Case "clob" : t = "text"
                Case "blob" : t = "image"
            End Select
            If MsTypeIndex(t) < 0 Then
                t = UCase(t)
                If InStr(t, "INT") > 0 Then
                    t = "int"
                ElseIf InStr(t, "CHAR") > 0 Or InStr(t, "CLOB") > 0 Or InStr(t, "TEXT") > 0 Then
                    t = "text"
                ElseIf InStr(t, "BLOB") > 0 Then
                    t = "image"
                ElseIf t = "" Then
                    t = "sql_variant"
                ElseIf InStr(t, "REAL") > 0 Or InStr(t, "FLOA") > 0 Or InStr(t, "DOUB") > 0 Then
                    t = "float"
                Else
                    t = "numeric"
                End If
                a.Clear()
            End If
            Dim d() As String = Split(MsTypes(MsTypeIndex(t)), " ")
            Dim size As Integer = IIf(a.Count > 0, Arg(a, 0), 1)
            Select Case t
                Case "char", "varchar", "binary", "varbinary"
                    Return New Object() {t, CInt(d(1)), size, size, Nothing, CInt(d(5))}
                Case "nchar", "nvarchar"
                    Return New Object() {t, CInt(d(1)), 2 * size, size, Nothing, CInt(d(5))}
                Case "decimal", "numeric"
                    Dim prec As Integer = IIf(a.Count > 0, Arg(a, 0), 18)
                    Return New Object() {t, CInt(d(1)), IIf(prec < 10, 5, IIf(prec < 20, 9, IIf(prec < 29, 13, 17))), prec, IIf(a.Count > 1, Arg(a, 1), 0), 0}
            End Select
            Return New Object() {t, CInt(d(1)), CInt(d(2)), CInt(d(3)), CInt(d(4)), CInt(d(5))}
        End Function
#End Region

#Region "Schema of the file"
        Private Class DbObject
            Public Id As Long, Type, Name, TblName, Sql As String, Internal As Boolean
            Public Cols As New List(Of DbColumn)
            Public Cons As New List(Of DbCons)
            Public Idx As New List(Of DbIndex)
            Public Function Col(ByVal name As String) As DbColumn
                For Each c As DbColumn In Cols
                    If String.Compare(c.Name, name, True) = 0 Then Return c
                Next
                Return Nothing
            End Function
            ' An INTEGER PRIMARY KEY column is the rowid itself and numbers new rows on its own.
            Public Function IsRowidKey(ByVal c As DbColumn) As Boolean
                Dim n As Integer = 0
                For Each d As DbColumn In Cols
                    If d.Pk > 0 Then n = n + 1
                Next
                Return n = 1 And c.Pk = 1 And UCase(Trim(c.Decl)) = "INTEGER" And InStr(UCase(Sql), "WITHOUT ROWID") = 0
            End Function
        End Class

        Private Class DbColumn
            Public Name, Decl As String, NotNull As Boolean, Dflt As String, Pk, Hidden, Colid As Integer
        End Class

        ' A constraint; Kind is Oracle's letter (P, U, R, C) or N for a NOT NULL while parsing.
        Private Class DbCons
            Public Name, Kind, Cond, RefTable, RefName, DeleteRule As String
            Public Generated, Deferrable, Deferred As Boolean
            Public Cols As New List(Of String)
            Public RefCols As New List(Of String)
        End Class

        Private Class DbIndex
            Public Name As String, Unique, Expr As Boolean
            Public Cols As New List(Of String)
            Public Desc As New List(Of Boolean)
        End Class

        Private Function ReadSchema(ByVal conn As SqliteConnection) As List(Of DbObject)
            Dim objs As New List(Of DbObject)
            Dim o As DbObject
            For Each r As Object() In Rows(conn, "SELECT rowid, type, name, tbl_name, sql FROM main.sqlite_master WHERE type <> 'index' ORDER BY rowid")
                o = New DbObject
                o.Id = CLng(r(0)) : o.Type = r(1) : o.Name = r(2) : o.TblName = r(3) : o.Sql = r(4) & ""
                o.Internal = LCase(o.Name) Like "sqlite_*"
                objs.Add(o)
                If o.Type = "table" Or o.Type = "view" Then
                    Try
                        For Each cr As Object() In Rows(conn, "SELECT name, type, ""notnull"", dflt_value, pk, hidden FROM pragma_table_xinfo(?, 'main') ORDER BY cid", o.Name)
                            If CInt(cr(5)) <> 1 Then
                                Dim c As New DbColumn
                                c.Name = cr(0) : c.Decl = cr(1) & "" : c.NotNull = CInt(cr(2)) = 1 : c.Pk = CInt(cr(4)) : c.Hidden = CInt(cr(5))
                                If Not IsDBNull(cr(3)) Then c.Dflt = CStr(cr(3))
                                c.Colid = o.Cols.Count + 1
                                o.Cols.Add(c)
                            End If
                        Next
                    Catch ex As SqliteException
                        ' A view whose query no longer compiles has no columns to show.
                    End Try
                End If
            Next
            For Each o In objs
                If o.Type = "table" Then ReadConstraints(conn, o)
            Next
            ' A foreign key names the primary or unique key it refers to.
            For Each o In objs
                For Each k As DbCons In o.Cons
                    If k.Kind = "R" Then
                        Dim p As DbObject = Find(objs, k.RefTable)
                        If p IsNot Nothing Then
                            If k.RefCols.Count = 0 Then
                                For Each pk As DbCons In p.Cons
                                    If pk.Kind = "P" Then k.RefCols.AddRange(pk.Cols)
                                Next
                            End If
                            For Each pk As DbCons In p.Cons
                                If (pk.Kind = "P" Or pk.Kind = "U") AndAlso SameCols(pk.Cols, k.RefCols) Then k.RefName = pk.Name
                            Next
                        End If
                    End If
                Next
            Next
            Return objs
        End Function

        Private Function SameCols(ByVal a As List(Of String), ByVal b As List(Of String)) As Boolean
            If a.Count <> b.Count Then Return False
            For i As Integer = 0 To a.Count - 1
                If String.Compare(a(i), b(i), True) <> 0 Then Return False
            Next
            Return True
        End Function

        ' Constraints of a table: NOT NULL and PRIMARY KEY from table_xinfo, UNIQUE from index_list,
        ' FOREIGN KEY from foreign_key_list, CHECK and all constraint names from the CREATE TABLE
        ' text. An unnamed constraint gets a SYS_C name, as Oracle gives it.
        Private Sub ReadConstraints(ByVal conn As SqliteConnection, ByVal o As DbObject)
            Dim parsed As List(Of DbCons) = ParseTable(o.Sql)
            Dim k, q As DbCons
            Dim c As DbColumn
            Dim r As Object()
            Dim i As Integer
            ' (A key column of a WITHOUT ROWID table is NOT NULL by itself, as a key column in Oracle.)
            For Each c In o.Cols
                If c.NotNull Then
                    k = New DbCons : k.Kind = "C" : k.Cols.Add(c.Name)
                    k.Cond = """" & OraName(c.Name) & """ IS NOT NULL"
                    For Each q In parsed
                        If q.Kind = "N" AndAlso String.Compare(q.Cols(0), c.Name, True) = 0 Then k.Name = q.Name : k.Kind = "N"
                    Next
                    If c.Pk = 0 Or k.Kind = "N" Then o.Cons.Add(k)
                    k.Kind = "C"
                End If
            Next
            For Each q In parsed
                If q.Kind = "C" Then
                    For Each t As Tok In Lex(q.Cond)
                        c = o.Col(t.Text)
                        If (t.Kind = "w"c Or t.Kind = "q"c) AndAlso c IsNot Nothing AndAlso Not q.Cols.Contains(c.Name) Then q.Cols.Add(c.Name)
                    Next
                    o.Cons.Add(q)
                End If
            Next
            Dim pkey As DbCons = Nothing
            For i = 1 To o.Cols.Count
                For Each c In o.Cols
                    If c.Pk = i Then
                        If pkey Is Nothing Then pkey = New DbCons : pkey.Kind = "P"
                        pkey.Cols.Add(c.Name)
                    End If
                Next
            Next
            If pkey IsNot Nothing Then o.Cons.Add(pkey)
            For Each r In Rows(conn, "SELECT name, ""unique"", origin FROM pragma_index_list(?, 'main') ORDER BY seq DESC", o.Name)
                Dim x As New DbIndex
                x.Name = r(0) : x.Unique = CInt(r(1)) = 1
                For Each ir As Object() In Rows(conn, "SELECT cid, name, ""desc"" FROM pragma_index_xinfo(?, 'main') WHERE key = 1 ORDER BY seqno", x.Name)
                    If CInt(ir(0)) = -2 Then x.Expr = True
                    x.Cols.Add(IIf(IsDBNull(ir(1)), Nothing, ir(1)))
                    x.Desc.Add(CInt(ir(2)) = 1)
                Next
                If r(2) = "pk" Then
                    pkey.RefName = x.Name
                ElseIf r(2) = "u" Then
                    k = New DbCons : k.Kind = "U" : k.Cols.AddRange(x.Cols) : k.RefName = x.Name
                    o.Cons.Add(k)
                End If
                o.Idx.Add(x)
            Next
            Dim fkId As Integer = -1
            For Each r In Rows(conn, "SELECT id, ""table"", ""from"", ""to"", on_delete FROM pragma_foreign_key_list(?, 'main') ORDER BY id DESC, seq", o.Name)
                If CInt(r(0)) <> fkId Then
                    fkId = CInt(r(0))
                    k = New DbCons : k.Kind = "R" : k.RefTable = r(1) : k.DeleteRule = r(4)
                    o.Cons.Add(k)
                End If
                k.Cols.Add(r(2))
                If Not IsDBNull(r(3)) Then k.RefCols.Add(r(3))
            Next
            ' Names (and for foreign keys DEFERRABLE) come from the matching parsed constraint.
            For Each k In o.Cons
                For Each q In parsed
                    If q.Kind = k.Kind AndAlso k.Kind <> "C" AndAlso SameCols(q.Cols, k.Cols) AndAlso (k.Kind <> "R" OrElse String.Compare(q.RefTable, k.RefTable, True) = 0) Then
                        k.Name = q.Name : k.Deferrable = q.Deferrable : k.Deferred = q.Deferred
                    End If
                Next
            Next
            i = 0
            For Each k In o.Cons
                i = i + 1
                If k.Name Is Nothing Then
                    ' Oracle numbers SYS_C names from one counter for the whole database. Here the
                    ' number is built from the table's rowid in sqlite_master and the constraint's
                    ' position in its list, so it can change when objects or constraints are
                    ' added.
                    k.Name = String.Format("SYS_C{0:D4}{1:D2}", o.Id, i)
                    k.Generated = True
                Else
                    k.Name = OraName(k.Name)
                End If
            Next
            ' An index made for a key carries the key's name; the key of a rowid table is the table
            ' itself, which is indexed by it.
            For Each k In o.Cons
                If k.Kind = "P" Or k.Kind = "U" Then
                    Dim found As Boolean = False
                    For Each x As DbIndex In o.Idx
                        If x.Name = k.RefName Then x.Name = k.Name : found = True
                    Next
                    If Not found And k.Kind = "P" Then
                        Dim x As New DbIndex
                        x.Name = k.Name : x.Unique = True : x.Cols.AddRange(k.Cols)
                        For Each s As String In k.Cols
                            x.Desc.Add(False)
                        Next
                        o.Idx.Add(x)
                    End If
                    k.RefName = Nothing
                End If
            Next
            For Each x As DbIndex In o.Idx
                x.Name = OraName(x.Name)
            Next
        End Sub

        ' The constraints written in a CREATE TABLE statement, with their names where given:
        ' table constraints [CONSTRAINT name] PRIMARY KEY/UNIQUE/CHECK/FOREIGN KEY and the column
        ' constraints [CONSTRAINT name] PRIMARY KEY/NOT NULL/UNIQUE/CHECK/REFERENCES.
        Private Function ParseTable(ByVal sql As String) As List(Of DbCons)
            Dim list As New List(Of DbCons)
            Dim toks As List(Of Tok) = Lex(sql)
            Dim b As Integer = 0
            While b < toks.Count AndAlso toks(b).Text <> "("
                b = b + 1
            End While
            If b >= toks.Count Then Return list
            Dim e As Integer = Balanced(toks, b)
            Dim s As Integer = b + 1
            Dim i, j As Integer
            While s < e
                Dim t As Integer = s
                While t < e AndAlso toks(t).Text <> ","
                    If toks(t).Text = "(" Then t = Balanced(toks, t)
                    t = t + 1
                End While
                ' Item s .. t-1
                Dim colName As String = Nothing
                Dim pending As String = Nothing
                Dim k As DbCons
                i = s
                If Not (Kw(toks(s), "CONSTRAINT") Or Kw(toks(s), "PRIMARY") Or Kw(toks(s), "UNIQUE") Or Kw(toks(s), "CHECK") Or Kw(toks(s), "FOREIGN")) Then
                    colName = toks(s).Text
                    i = s + 1
                End If
                While i < t
                    k = Nothing
                    If Kw(toks(i), "CONSTRAINT") Then
                        pending = toks(i + 1).Text
                        i = i + 1
                    ElseIf Kw(toks(i), "PRIMARY") Or Kw(toks(i), "UNIQUE") Or Kw(toks(i), "FOREIGN") Then
                        k = New DbCons
                        k.Kind = IIf(Kw(toks(i), "PRIMARY"), "P", IIf(Kw(toks(i), "UNIQUE"), "U", "R"))
                        If colName IsNot Nothing Then
                            k.Cols.Add(colName)
                        Else
                            While toks(i).Text <> "("
                                i = i + 1
                            End While
                            ReadNames(toks, i, k.Cols)
                            i = Balanced(toks, i)
                        End If
                        If k.Kind = "R" Then
                            While Not Kw(toks(i), "REFERENCES")
                                i = i + 1
                            End While
                        End If
                    ElseIf Kw(toks(i), "REFERENCES") Then
                        k = New DbCons : k.Kind = "R" : k.Cols.Add(colName)
                    ElseIf Kw(toks(i), "NOT") AndAlso i + 1 < t AndAlso Kw(toks(i + 1), "NULL") Then
                        k = New DbCons : k.Kind = "N" : k.Cols.Add(colName)
                        i = i + 1
                    ElseIf Kw(toks(i), "CHECK") Then
                        j = Balanced(toks, i + 1)
                        k = New DbCons : k.Kind = "C"
                        k.Cond = sql.Substring(toks(i + 2).Start, toks(j - 1).Ends - toks(i + 2).Start)
                        i = j
                    ElseIf Kw(toks(i), "DEFAULT") Then
                        If toks(i + 1).Text = "(" Then
                            i = Balanced(toks, i + 1)
                        ElseIf toks(i + 1).Text = "-" Or toks(i + 1).Text = "+" Then
                            i = i + 2
                        Else
                            i = i + 1
                        End If
                    ElseIf toks(i).Text = "(" Then
                        i = Balanced(toks, i)
                    End If
                    If k IsNot Nothing Then
                        If k.Kind = "R" Then
                            ' REFERENCES table [(columns)] ... [NOT] DEFERRABLE [INITIALLY DEFERRED]
                            k.RefTable = toks(i + 1).Text
                            i = i + 1
                            If i + 1 < t AndAlso toks(i + 1).Text = "(" Then
                                i = Balanced(toks, i + 1)
                            End If
                            j = i + 1
                            While j < t AndAlso Not Kw(toks(j), "REFERENCES")
                                If Kw(toks(j), "DEFERRABLE") Then k.Deferrable = Not Kw(toks(j - 1), "NOT")
                                If Kw(toks(j), "INITIALLY") AndAlso Kw(toks(j + 1), "DEFERRED") Then k.Deferred = True
                                j = j + 1
                            End While
                        End If
                        k.Name = pending
                        pending = Nothing
                        list.Add(k)
                    End If
                    i = i + 1
                End While
                s = t + 1
            End While
            Return list
        End Function

        ' The names listed in "(a, b COLLATE x DESC, ...)" starting at toks(i) = "(".
        Private Sub ReadNames(ByVal toks As List(Of Tok), ByVal i As Integer, ByVal names As List(Of String))
            Dim e As Integer = Balanced(toks, i)
            Dim first As Boolean = True
            For j As Integer = i + 1 To e - 1
                If first Then names.Add(toks(j).Text)
                first = toks(j).Text = ","
            Next
        End Sub
#End Region

#Region "SQL text"
        ' A token of SQL text: w word, q quoted name ("x", [x], `x`), s string, n number, p other.
        Private Class Tok
            Public Kind As Char, Text As String, Start, Ends As Integer
        End Class

        Private Function Lex(ByVal sql As String) As List(Of Tok)
            Dim list As New List(Of Tok)
            Dim i As Integer = 0, j As Integer, n As Integer = Len(sql & "")
            Dim ch As Char
            Dim t As Tok
            While i < n
                ch = sql.Chars(i)
                If Char.IsWhiteSpace(ch) Then
                    i = i + 1
                ElseIf ch = "-"c AndAlso i + 1 < n AndAlso sql.Chars(i + 1) = "-"c Then
                    j = sql.IndexOf(vbLf, i)
                    i = IIf(j < 0, n, j + 1)
                ElseIf ch = "/"c AndAlso i + 1 < n AndAlso sql.Chars(i + 1) = "*"c Then
                    j = sql.IndexOf("*/", i + 2)
                    i = IIf(j < 0, n, j + 2)
                Else
                    t = New Tok
                    t.Start = i
                    If ch = "'"c Or ch = """"c Or ch = "`"c Or ch = "["c Then
                        Dim close As Char = IIf(ch = "["c, "]"c, ch)
                        j = i + 1
                        Do
                            j = sql.IndexOf(close, j)
                            If j < 0 Then j = n : Exit Do
                            If ch <> "["c AndAlso j + 1 < n AndAlso sql.Chars(j + 1) = close Then j = j + 2 Else Exit Do
                        Loop
                        t.Kind = IIf(ch = "'"c, "s"c, "q"c)
                        t.Text = Replace(sql.Substring(i + 1, Math.Max(0, j - i - 1)), close & close, close)
                        i = Math.Min(j + 1, n)
                    ElseIf Char.IsLetter(ch) Or ch = "_"c Then
                        j = i
                        While j < n AndAlso (Char.IsLetterOrDigit(sql.Chars(j)) Or sql.Chars(j) = "_"c Or sql.Chars(j) = "$"c Or sql.Chars(j) = "#"c)
                            j = j + 1
                        End While
                        t.Kind = "w"c : t.Text = sql.Substring(i, j - i) : i = j
                    ElseIf Char.IsDigit(ch) Then
                        j = i
                        While j < n AndAlso (Char.IsLetterOrDigit(sql.Chars(j)) Or sql.Chars(j) = "."c)
                            j = j + 1
                        End While
                        t.Kind = "n"c : t.Text = sql.Substring(i, j - i) : i = j
                    Else
                        t.Kind = "p"c : t.Text = ch : i = i + 1
                    End If
                    t.Ends = i
                    list.Add(t)
                End If
            End While
            Return list
        End Function

        Private Function Kw(ByVal t As Tok, ByVal word As String) As Boolean
            Return t.Kind = "w"c AndAlso String.Compare(t.Text, word, True) = 0
        End Function

        ' Index of the ")" that closes the "(" at toks(i) (the last token if it is not closed).
        Private Function Balanced(ByVal toks As List(Of Tok), ByVal i As Integer) As Integer
            Dim depth As Integer = 0
            For j As Integer = i To toks.Count - 1
                If toks(j).Kind = "p"c And toks(j).Text = "(" Then depth = depth + 1
                If toks(j).Kind = "p"c And toks(j).Text = ")" Then depth = depth - 1
                If depth = 0 Then Return j
            Next
            Return toks.Count - 1
        End Function

        Private Sub Exec(ByVal conn As SqliteConnection, ByVal sql As String, ByVal ParamArray args() As Object)
            Dim cmd As New SqliteCommand(sql, conn)
            For Each a As Object In args
                Dim p As New SqliteParameter
                p.Value = IIf(a Is Nothing, DBNull.Value, a)
                cmd.Parameters.Add(p)
            Next
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        End Sub

        Private Function Rows(ByVal conn As SqliteConnection, ByVal sql As String, ByVal ParamArray args() As Object) As List(Of Object())
            Dim list As New List(Of Object())
            Dim cmd As New SqliteCommand(sql, conn)
            For Each a As Object In args
                Dim p As New SqliteParameter
                p.Value = a
                cmd.Parameters.Add(p)
            Next
            Dim r As SqliteDataReader = cmd.ExecuteReader()
            Try
                While r.Read()
                    Dim row(r.FieldCount - 1) As Object
                    r.GetValues(row)
                    list.Add(row)
                End While
            Finally
                r.Close()
                cmd.Dispose()
            End Try
            Return list
        End Function
#End Region

    End Module

    ' Oracle's TO_DATE(text [, format]) for SQLite: reads text by an Oracle date format (YYYY, YY,
    ' RRRR, RR, MM, MON, MONTH, DD, DY, DAY, HH24, HH12, HH, MI, SS, AM/PM, "literal", FM, FX;
    ' default DD-MON-RR) and gives the date as SQLite keeps it, "yyyy-MM-dd HH:mm:ss". As in
    ' Oracle, a missing year or month is the current one, a missing day the first, and text that
    ' does not fit the format is an error (ORA-01861; Mono.Data.Sqlite makes a returned exception
    ' the statement's error). Mono.Data.Sqlite binds the function to every connection it opens.
    <SqliteFunction(Name:="to_date", Arguments:=-1, FuncType:=FunctionType.Scalar)> _
    Friend Class OracleToDate
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args.Length = 0 OrElse args(0) Is Nothing OrElse IsDBNull(args(0)) Then Return DBNull.Value
            ' The default format is fixed here. Oracle reads text without a format by the
            ' session's NLS_DATE_FORMAT, which need not be DD-MON-RR.
            Dim fmt As String = IIf(args.Length > 1, CStr(args(1)), "DD-MON-RR")
            Dim net As New Text.StringBuilder
            Dim hasYear, hasMonth As Boolean
            Dim i As Integer = 0
            Dim u As String = UCase(fmt)
            ' YY and RR both map to .NET's yy, which places a two-digit year by the culture
            ' calendar's two-digit-year window. In Oracle, YY always takes the current century,
            ' and RR chooses the century by comparing it with the current year. FM and FX add
            ' nothing to the pattern here.
            Dim pairs() As String = {"YYYY", "yyyy", "RRRR", "yyyy", "YY", "yy", "RR", "yy", "MONTH", "MMMM", "MON", "MMM", _
                "MM", "M", "DAY", "dddd", "DY", "ddd", "DD", "d", "HH24", "H", "HH12", "h", "HH", "h", "MI", "m", "SS", "s", _
                "A.M.", "tt", "P.M.", "tt", "AM", "tt", "PM", "tt", "FM", "", "FX", ""}
            While i < u.Length
                Dim hit As Boolean = False
                For p As Integer = 0 To pairs.Length - 1 Step 2
                    If String.CompareOrdinal(u, i, pairs(p), 0, pairs(p).Length) = 0 Then
                        net.Append(pairs(p + 1))
                        If pairs(p + 1).StartsWith("y") Then hasYear = True
                        If pairs(p + 1).StartsWith("M") Then hasMonth = True
                        i = i + pairs(p).Length
                        hit = True
                        Exit For
                    End If
                Next
                If Not hit Then
                    If fmt.Chars(i) = """"c Then
                        Dim j As Integer = fmt.IndexOf(""""c, i + 1)
                        If j < 0 Then j = fmt.Length
                        For Each ch As Char In fmt.Substring(i + 1, j - i - 1)
                            net.Append(IIf(Char.IsWhiteSpace(ch), "", "\") & ch)
                        Next
                        i = j + 1
                    Else
                        net.Append(IIf(Char.IsWhiteSpace(fmt.Chars(i)), "", "\") & fmt.Chars(i))
                        i = i + 1
                    End If
                End If
            End While
            Dim pattern As String = net.ToString()
            If pattern.Length = 1 Then pattern = "%" & pattern
            Dim d As DateTime
            ' The text must fit the pattern exactly as TryParseExact requires. Oracle, unless FX
            ' is given, also accepts text whose punctuation differs from the format model.
            If Not DateTime.TryParseExact(CStr(args(0)).Trim(), pattern, CultureInfo.InvariantCulture, _
                DateTimeStyles.AllowWhiteSpaces Or DateTimeStyles.NoCurrentDateDefault, d) Then
                Return New FormatException("ORA-01861: literal does not match format string")
            End If
            d = New DateTime(IIf(hasYear, d.Year, Now.Year), IIf(hasMonth, d.Month, Now.Month), d.Day, d.Hour, d.Minute, d.Second)
            Return d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        End Function
    End Class

End Namespace
