' Stand-in for SQL Server: turns the T-SQL that the program sends into PostgreSQL, as SQL Server runs it.
Imports System.Text.RegularExpressions

Public Class TSql

    ''' <summary>The PostgreSQL text, and the database (its stored name) that its three-part names point at ("" for the session's own).</summary>
    Public Property Sql As String
    Public Property Database As String = ""
    ''' <summary>The ## tables that the statement creates, to be dropped when the session ends.</summary>
    Public Property NewGlobalTemps As New List(Of String)

    ''' <summary>
    ''' Translates strSql; strFindDatabase gives a database's stored name, or Nothing for a name that is no database, for three-part names such as
    ''' msdb.dbo.x and msdb.INFORMATION_SCHEMA.TABLES. Text inside string literals is left alone.
    ''' </summary>
    Public Shared Function Translate(strSql As String, strFindDatabase As Func(Of String, String)) As TSql
        Dim objResult As New TSql
        Dim lstKept As New List(Of String)
        ' Literals ('..' or N'..') and quoted names ([..], "..") are set aside while the code around them is translated.
        Dim strCode As String = Regex.Replace(strSql, "(?<!\w)N'(?:[^']|'')*'|'(?:[^']|'')*'|\[[^\]]*\]|""[^""]*""",
            Function(m)
                Dim strPart As String = m.Value
                If strPart.StartsWith("N") Then strPart = strPart.Substring(1)
                If strPart.StartsWith("[") Then strPart = """" & strPart.Substring(1, strPart.Length - 2).ToLowerInvariant & """"
                lstKept.Add(strPart)
                Return ChrW(1) & (lstKept.Count - 1).ToString & ChrW(2)
            End Function)
        strCode = Translate_Code(strCode, objResult, strFindDatabase)
        Dim strOut As String = Regex.Replace(strCode, ChrW(1) & "(\d+)" & ChrW(2), Function(m) lstKept(CInt(m.Groups(1).Value))).Trim.TrimEnd(";"c)
        ' SELECT TOP n ... becomes SELECT ... LIMIT n.
        Dim mtTop As Match = Regex.Match(strOut, "^\s*SELECT\s+TOP\s*\(?\s*(\d+)\s*\)?\s+", RegexOptions.IgnoreCase)
        If mtTop.Success Then strOut = "SELECT " & strOut.Substring(mtTop.Length) & " LIMIT " & mtTop.Groups(1).Value
        objResult.Sql = strOut
        Return objResult
    End Function

    Private Shared Function Translate_Code(strCode As String, objResult As TSql, strFindDatabase As Func(Of String, String)) As String
        ' Three-part names: the database goes to the session, which runs the statement there.
        strCode = Regex.Replace(strCode, "\b([A-Za-z_]\w*)\s*\.\s*([A-Za-z_]\w*)\s*\.\s*([A-Za-z_]\w*)\b",
            Function(m)
                Dim strFound As String = strFindDatabase(m.Groups(1).Value)
                If strFound Is Nothing Then Return m.Value
                objResult.Database = strFound
                Return m.Groups(2).Value & "." & m.Groups(3).Value
            End Function)
        strCode = Regex.Replace(strCode, "\bINFORMATION_SCHEMA\s*\.\s*(\w+)", Function(m) "sys.information_schema_" & m.Groups(1).Value.ToLowerInvariant, RegexOptions.IgnoreCase)
        ' SELECT ... INTO #t makes a table of this session only; INTO ##t one that other sessions see.
        strCode = Regex.Replace(strCode, "\bINTO\s+#(?!#)", "INTO TEMP #", RegexOptions.IgnoreCase)
        strCode = Regex.Replace(strCode, "\bINTO\s+##(\w+)",
            Function(m)
                objResult.NewGlobalTemps.Add("##" & m.Groups(1).Value.ToLowerInvariant)
                Return m.Value
            End Function, RegexOptions.IgnoreCase)
        strCode = Regex.Replace(strCode, "(#{1,2}\w+)", Function(m) """" & m.Value.ToLowerInvariant & """")
        strCode = Regex.Replace(strCode, "\bISNULL\s*\(", "COALESCE(", RegexOptions.IgnoreCase)
        strCode = Regex.Replace(strCode, "\bGETDATE\s*\(\s*\)", "LOCALTIMESTAMP", RegexOptions.IgnoreCase)
        ' COUNT(*) is an int in SQL Server.
        strCode = Regex.Replace(strCode, "\bCOUNT\s*\(\s*\*\s*\)", "CAST(COUNT(*) AS int)", RegexOptions.IgnoreCase)
        Return strCode
    End Function

    ''' <summary>The database that "USE [db]" or "USE db" names, or Nothing for another statement.</summary>
    Public Shared Function Use_Database(strSql As String) As String
        Dim mtUse As Match = Regex.Match(strSql, "^\s*USE\s+(?:\[([^\]]+)\]|""([^""]+)""|(\S+?))\s*;?\s*$", RegexOptions.IgnoreCase)
        If Not mtUse.Success Then Return Nothing
        Return mtUse.Groups(1).Value & mtUse.Groups(2).Value & mtUse.Groups(3).Value
    End Function

End Class
