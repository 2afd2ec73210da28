' Stand-in for the Oracle server's SQL dialect: puts the Oracle forms that the library sends into
' SQLite's. TABLE@LINK reads the attached database LINK; SEQ.NEXTVAL counts up the one-row table
' SEQ; FROM DUAL is dropped; X.col(+) makes X a LEFT JOIN on every condition that marks it;
' ROWNUM limits the rows of its block (before any grouping or sorting); ORDER BY puts NULLs where
' Oracle does; MERGE becomes UPDATE … FROM and INSERT … SELECT … WHERE NOT EXISTS.
Friend Module OracleSql

    Private Const C_OUTER As Char = ChrW(1)
    Private Const C_OPT As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline

    ' The statements to run in turn; the last one gives the answer. Quoted values are set aside
    ' as '0', '1', … while the statement is rewritten, and put back as given.
    Friend Function fncTranslate(strSQL As String) As List(Of String)
        Dim lstSQL As New List(Of String)
        Dim lstQuote As New List(Of String)
        strSQL = Regex.Replace(strSQL, "'(?:[^']|'')*'", Function(m)
                                                             lstQuote.Add(m.Value)
                                                             Return "'" & (lstQuote.Count - 1) & "'"
                                                         End Function)
        strSQL = Regex.Replace(strSQL, "\b(\w+)@(\w+)\b", "$2.$1")
        For Each mSeq As Match In Regex.Matches(strSQL, "\b(\w+)\.NEXTVAL\b", C_OPT)
            lstSQL.Add("UPDATE " & mSeq.Groups(1).Value & " SET NEXTVAL = NEXTVAL + 1")
        Next
        strSQL = Regex.Replace(strSQL, "\b(\w+)\.NEXTVAL\b", "(SELECT NEXTVAL FROM $1)", C_OPT)
        strSQL = Regex.Replace(strSQL, "\bFROM\s+DUAL\b", " ", C_OPT)
        strSQL = Regex.Replace(strSQL, "\(\s*\+\s*\)", C_OUTER)

        Dim mMerge As Match = Regex.Match(strSQL, "^\s*MERGE\s+INTO\s+(\S+)\s+(\w+)\s+USING\s*(\(.*\))\s*(\w+)\s+ON\s*\((.*?)\)\s*" &
            "WHEN\s+MATCHED\s+THEN\s+UPDATE\s+SET\s+(.*?)\s*WHEN\s+NOT\s+MATCHED\s+THEN\s+INSERT\s*\((.*?)\)\s*VALUES\s*\((.*)\)\s*$", C_OPT)
        If mMerge.Success Then
            Dim strTable As String = mMerge.Groups(1).Value, strA As String = mMerge.Groups(2).Value
            Dim strUsing As String = mMerge.Groups(3).Value, strB As String = mMerge.Groups(4).Value
            Dim strOn As String = mMerge.Groups(5).Value
            Dim strSet As String = Regex.Replace(mMerge.Groups(6).Value, "(^|,)\s*" & strA & "\.", "$1")
            lstSQL.Add(fncRewrite("UPDATE " & strTable & " AS " & strA & " SET " & strSet & " FROM " & strUsing & " AS " & strB & " WHERE " & strOn))
            lstSQL.Add(fncRewrite("INSERT INTO " & strTable & " (" & mMerge.Groups(7).Value & ") SELECT " & mMerge.Groups(8).Value &
                                  " FROM " & strUsing & " " & strB & " WHERE NOT EXISTS (SELECT 1 FROM " & strTable & " " & strA & " WHERE " & strOn & ")"))
        Else
            lstSQL.Add(fncRewrite(strSQL))
        End If
        Return lstSQL.Select(Function(s) Regex.Replace(s, "'(\d+)'", Function(m) lstQuote(CInt(m.Groups(1).Value)))).ToList()
    End Function

    ' The text with string literals and everything inside the outer parentheses blanked, so that
    ' keywords, commas and parentheses found in it are those of this level.
    Private Function fncMask(strSQL As String) As String
        Dim chrMask() As Char = strSQL.ToCharArray()
        Dim intDepth As Integer = 0
        Dim blnQuote As Boolean = False
        For intI As Integer = 0 To chrMask.Length - 1
            Dim chr As Char = strSQL(intI)
            If blnQuote OrElse chr = "'"c Then
                If chr = "'"c Then blnQuote = Not blnQuote
                chrMask(intI) = " "c
            ElseIf chr = "("c Then
                intDepth += 1
                If intDepth > 1 Then chrMask(intI) = " "c
            ElseIf chr = ")"c Then
                intDepth -= 1
                If intDepth > 0 Then chrMask(intI) = " "c
            ElseIf intDepth > 0 Then
                chrMask(intI) = " "c
            End If
        Next
        Return New String(chrMask)
    End Function

    ' Rewrites every parenthesised part first, then each SELECT of a UNION at this level.
    Private Function fncRewrite(strSQL As String) As String
        strSQL = fncNulls(strSQL)
        Dim strMask As String = fncMask(strSQL)
        Dim sb As New Text.StringBuilder()
        Dim intPos As Integer = 0
        Dim intOpen As Integer = strMask.IndexOf("("c)
        Dim intClose As Integer
        While intOpen >= 0
            intClose = strMask.IndexOf(")"c, intOpen)
            sb.Append(strSQL, intPos, intOpen + 1 - intPos).Append(fncRewrite(strSQL.Substring(intOpen + 1, intClose - intOpen - 1)))
            intPos = intClose
            intOpen = strMask.IndexOf("("c, intClose)
        End While
        strSQL = sb.Append(strSQL.Substring(intPos)).ToString()

        strMask = fncMask(strSQL)
        sb.Clear()
        intPos = 0
        For Each mUnion As Match In Regex.Matches(strMask, "\bUNION(\s+ALL)?\b", C_OPT)
            sb.Append(fncBlock(strSQL.Substring(intPos, mUnion.Index - intPos))).Append(mUnion.Value)
            intPos = mUnion.Index + mUnion.Length
        Next
        Return sb.Append(fncBlock(strSQL.Substring(intPos))).ToString()
    End Function

    ' One SELECT block: its (+) conditions become LEFT JOINs and its ROWNUM condition a LIMIT.
    Private Function fncBlock(strSQL As String) As String
        Dim strMask As String = fncMask(strSQL)
        Dim mSelect As Match = Regex.Match(strMask, "\bSELECT\b", C_OPT)
        If Not mSelect.Success Then Return strSQL
        Dim mFrom As Match = Regex.Match(strMask.Substring(mSelect.Index), "\bFROM\b", C_OPT)
        Dim mWhere As Match = Regex.Match(strMask.Substring(mSelect.Index), "\bWHERE\b", C_OPT)
        If Not mFrom.Success OrElse Not mWhere.Success Then Return strSQL
        Dim intFrom As Integer = mSelect.Index + mFrom.Index + mFrom.Length
        Dim intWhere As Integer = mSelect.Index + mWhere.Index
        Dim mEnd As Match = Regex.Match(strMask.Substring(intWhere), "\b(GROUP\s+BY|HAVING|ORDER\s+BY)\b", C_OPT)
        Dim intEnd As Integer = If(mEnd.Success, intWhere + mEnd.Index, strSQL.Length)

        Dim dicOuter As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
        Dim lstWhere As New List(Of String)
        Dim intRownum As Integer = -1
        For Each strCond As String In fncSplit(strSQL.Substring(intWhere + 5, intEnd - intWhere - 5), "\b(AND|BETWEEN)\b")
            Dim mRownum As Match = Regex.Match(strCond, "^\s*ROWNUM\s*(<=|=|<)\s*(\d+)\s*$", C_OPT)
            If mRownum.Success Then
                intRownum = CInt(mRownum.Groups(2).Value) - If(mRownum.Groups(1).Value = "<", 1, 0)
            ElseIf strCond.Contains(C_OUTER) Then
                Dim strAlias As String = Regex.Match(strCond, "(\w+)\.\w+\s*" & C_OUTER).Groups(1).Value
                If Not dicOuter.ContainsKey(strAlias) Then dicOuter.Add(strAlias, New List(Of String))
                dicOuter(strAlias).Add(strCond.Replace(C_OUTER, "").Trim())
            Else
                lstWhere.Add(strCond.Trim())
            End If
        Next
        If dicOuter.Count = 0 AndAlso intRownum < 0 Then Return strSQL

        Dim lstFrom As List(Of String) = fncSplit(strSQL.Substring(intFrom, intWhere - intFrom), ",")
        Dim strFrom As String = String.Join(",", lstFrom.Where(Function(s) Not dicOuter.ContainsKey(fncAlias(s))))
        For Each strItem As String In lstFrom.Where(Function(s) dicOuter.ContainsKey(fncAlias(s)))
            strFrom &= " LEFT JOIN " & strItem.Trim() & " ON " & String.Join(" AND ", dicOuter(fncAlias(strItem))) & " "
        Next
        Dim strWhere As String = If(lstWhere.Count = 0, " ", " WHERE " & String.Join(" AND ", lstWhere) & " ")
        Dim strTail As String = strSQL.Substring(intEnd)
        If intRownum >= 0 Then
            If mEnd.Success AndAlso mEnd.Value.ToUpper().StartsWith("GROUP") OrElse
               Regex.IsMatch(strMask.Substring(0, intFrom), "\b(COUNT|SUM|MAX|MIN|AVG)\s*\(", C_OPT) Then
                ' As in Oracle, the rows are limited before they are grouped or counted.
                strFrom = " (SELECT * FROM " & strFrom & strWhere & " LIMIT " & intRownum & ") " & fncAlias(lstFrom(0)) & " "
                strWhere = " "
            ElseIf mEnd.Success AndAlso mEnd.Value.ToUpper().StartsWith("ORDER") Then
                ' As in Oracle, the rows are limited before they are sorted: the first n as stored,
                ' then only those sorted by the block's terms, named as the columns it gives.
                Return strSQL.Substring(0, mSelect.Index) & "SELECT * FROM (" & strSQL.Substring(mSelect.Index, intFrom - mSelect.Index) &
                       strFrom & strWhere & " ORDER BY " & fncAlias(lstFrom(0)) & ".ROWID LIMIT " & intRownum & ") " &
                       Regex.Replace(strTail, "\b\w+\.(\w+)", "$1")
            Else
                strTail &= " LIMIT " & intRownum
            End If
        End If
        Return strSQL.Substring(0, intFrom) & strFrom & strWhere & strTail
    End Function

    ' As in Oracle, NULLs sort last going up and first going down.
    Private Function fncNulls(strSQL As String) As String
        Dim mOrder As Match = Regex.Match(fncMask(strSQL), "\bORDER\s+BY\b", C_OPT)
        If Not mOrder.Success Then Return strSQL
        Dim intPos As Integer = mOrder.Index + mOrder.Length
        Return strSQL.Substring(0, intPos) & String.Join(",", fncSplit(strSQL.Substring(intPos), ",").Select(
            Function(s) s.TrimEnd() & If(Regex.IsMatch(s, "\bDESC\s*$", C_OPT), " NULLS FIRST ", " NULLS LAST ")))
    End Function

    Private Function fncAlias(strItem As String) As String
        Return Regex.Match(strItem, "(\w+)\s*$").Groups(1).Value
    End Function

    ' Splits at the separators of this level; with AND, the AND of a BETWEEN is not a separator.
    Private Function fncSplit(strSQL As String, strSeparator As String) As List(Of String)
        Dim lstPart As New List(Of String)
        Dim intPos As Integer = 0
        Dim intBetween As Integer = 0
        For Each mSep As Match In Regex.Matches(fncMask(strSQL), strSeparator, C_OPT)
            If mSep.Value.ToUpper() = "BETWEEN" Then
                intBetween += 1
            ElseIf mSep.Value.ToUpper() = "AND" AndAlso intBetween > 0 Then
                intBetween -= 1
            Else
                lstPart.Add(strSQL.Substring(intPos, mSep.Index - intPos))
                intPos = mSep.Index + mSep.Length
            End If
        Next
        lstPart.Add(strSQL.Substring(intPos))
        Return lstPart
    End Function

End Module
