' Expands the template markup in a report's text: Exists guards, H headers, S sentences and
' ListMT, ListMTOR and ListMTM lists are each resolved against the shared key/value table
' _hashTable, with _hashTablePrior supplying values whenever a key is marked with '@'. Each
' processor finds its tags with 1-based InStr, cuts out the tagged block with 0-based String
' methods, and loops until no opening tag is left. Exists and list blocks that resolve to nothing
' leave a "<%NoListItemsFound%>" marker, and ProcessSentences drops any sentence holding such a
' marker, so it has to run after them. Smaller helpers evaluate match, not-equal and has-value
' tokens, apply case formats, join items with "and", and read custom label text and the patient's
' earliest Initial visit from the database.
Imports melralin.solutions.globals.swglobals
Imports C1.Win.C1FlexGrid
Imports System.Text.RegularExpressions
Partial Public Class generateReport

    ''' <summary>
    ''' Resolves every Exists block by removing it. A block whose keys all lack a value is replaced
    ''' by the no-items marker, so the sentence around it can later be dropped.
    ''' </summary>
    Private Function ProcessExists(ByVal reportText As String) As String

        Dim iExistsPos As Integer
        Dim iExistsEndPos As Integer
        Dim sExists As String
        Dim iExistsLen As Integer
        Dim i As Integer
        Dim bFoundExists As Boolean
        Dim bFoundValue As Boolean
        Dim sValue As String
        Dim bAtSymbolFlag As Boolean

        ' InStr positions are 1-based, one higher than the 0-based indexes the String methods
        ' take, and the search restarts from the top after each block because the block just
        ' handled no longer exists.
        iExistsPos = InStr(reportText, "<Exists>")
        Do While iExistsPos <> 0
            bFoundExists = False

            ' The first closing tag in the whole text is paired with the first opening tag, so
            ' Exists blocks cannot nest; when no closing tag is left, the text comes back with the
            ' earlier blocks already resolved.
            iExistsEndPos = InStr(reportText, "</Exists>")
            If iExistsEndPos = 0 Then
                MessageBox.Show("Invalid Exists: " & reportText)
                Return reportText
            End If

            ' Worked example: in "<Exists>ab</Exists>" the tag starts at 1 and the closing tag at
            ' 11, so Substring(8, 11 - 9) yields "ab".
            sExists = reportText.Substring(iExistsPos + 7, (iExistsEndPos - (iExistsPos + 8)))
            iExistsLen = sExists.Length


            ' The first key found in the block that has a non-empty value settles the test; a
            ' Nothing value compares equal to "" in VB, so it counts as empty.
            For Each _entry In _hashTable
                i = InStr(sExists, _entry.Key)
                If i <> 0 Then
                    sValue = _entry.Value
                    bAtSymbolFlag = False

                    ' An '@' two characters before the key asks for the prior-visit value; it is
                    ' cut out and i is lowered by one so that later offsets still line up with the
                    ' shortened text.
                    If (sExists.Substring(i - 3, 1) = "@") Then
                        bAtSymbolFlag = True
                        sExists = sExists.Remove(i - 3, 1)
                        i = i - 1 ' decrement index since string is one letter short now...

                        sValue = GetExamValue(_entry.Key, _entry.Value, bAtSymbolFlag)
                    End If

                    If sValue <> "" Then
                        bFoundExists = True
                        Exit For
                    End If

                End If
            Next

            'remove the exists values and remove exists clause if necessary..
            reportText = reportText.Remove(iExistsPos - 1, iExistsLen + 17)
            ' The Remove above takes 17 extra characters for the 8-character opening tag and the
            ' 9-character closing tag, using the length measured before any '@' was cut out; only
            ' a block that found no value leaves the marker.
            If bFoundExists = False Then
                reportText = reportText.Insert(iExistsPos - 1, "<%NoListItemsFound%>")
            End If
            iExistsPos = InStr(reportText, "<Exists>")

        Loop
        Return reportText
    End Function

    ''' <summary>
    ''' Handles only the first H block. If any key inside it has a non-empty value, the text is cut
    ''' off at the opening tag, which drops the header and everything after it; otherwise the text,
    ''' tags included, comes back unchanged.
    ''' </summary>
    Private Function ProcessHeader(ByVal reportText As String) As String

        Dim iHeaderPos As Integer
        Dim iHeaderEndPos As Integer
        Dim sHeader As String
        Dim iHeaderLen As Integer
        Dim i As Integer
        Dim bFound As Boolean = False
        Dim bNotFound As Boolean
        Dim bFoundValue As Boolean
        Dim sValue As String
        Dim bAtSymbolFlag As Boolean


        iHeaderPos = InStr(reportText, "<H>")
        iHeaderEndPos = InStr(reportText, "</H>")
        ' The message box also appears when the text has no header at all, since only the closing
        ' tag is checked.
        If iHeaderEndPos = 0 Then
            MessageBox.Show("Invalid Header: " & reportText)
            Return reportText
        End If
        sHeader = reportText.Substring(iHeaderPos + 2, (iHeaderEndPos - (iHeaderPos + 2)))
        iHeaderLen = sHeader.Length

        For Each _entry In _hashTable
            i = InStr(sHeader, _entry.Key)
            If i <> 0 Then
                sValue = _entry.Value
                bAtSymbolFlag = False

                ' Same '@' prior-value marker as in ProcessExists.
                If (sHeader.Substring(i - 3, 1) = "@") Then
                    bAtSymbolFlag = True
                    sHeader = sHeader.Remove(i - 3, 1)
                    i = i - 1

                    sValue = GetExamValue(_entry.Key, _entry.Value, bAtSymbolFlag)
                End If


                If sValue <> "" Then
                    bFound = True
                    Exit For
                End If
            End If
        Next
        If bFound = True Then
            ' iHeaderPos is 1-based, so iHeaderPos - 1 characters keep everything before "<H>".
            reportText = reportText.Substring(0, iHeaderPos - 1)
        End If
        Return reportText
    End Function

    ''' <summary>
    ''' Applies a two-letter case code: LC lower, UC upper, PC proper case, NP suppresses the value
    ''' and SS capitalises only the first character; any other code returns the value untouched.
    ''' </summary>
    Private Function FormatValue(ByVal value As String, ByVal format As String) As String
        Dim strValue As String = value
        Dim tmpStr As String
        If format = "LC" Then

            ' The value stays as given when it occurs inside the literal, e.g. "ER" or "hospital
            ' ER" keeps its capitals; InStr returns 1 for an empty value, so an empty value is
            ' also left alone.
            If InStr("SUVERhospital ER", strValue) <> 0 Then
            Else
                strValue = value.ToLower
            End If


        ElseIf format = "UC" Then
            strValue = value.ToUpper

        ElseIf format = "PC" Then
            strValue = StrConv(strValue, VbStrConv.ProperCase)

        ElseIf format = "NP" Then
            strValue = ""

        ElseIf format = "SS" Then
            ' Only the first character changes, e.g. "left side" becomes "Left side".
            tmpStr = strValue.Substring(0, 1)
            tmpStr = tmpStr.ToUpper
            strValue = strValue.Remove(0, 1)
            strValue = tmpStr & strValue
        End If
        Return strValue
    End Function

    ''' <summary>
    ''' Evaluates an equality token at Pos: the compared text starts Len(Key) + 4 characters after
    ''' Pos and ends before the next double quote. Example: with Pos 10 and a 5-character key,
    ''' reading starts at 19; with the quote at 23 the compared text is characters 19 to 22.
    ''' </summary>
    Private Function CheckMatch(ByVal ReportText As String, ByVal Pos As Integer, ByVal Key As String, ByVal Value As String) As String
        Dim strValue As String = ReportText
        Dim iPos As Integer
        Dim sTmpValue As String
        Dim locStartPos As Integer

        locStartPos = Pos + Len(Key) + 4
        iPos = FindNextMatchingCharacter(ReportText, Chr(34), locStartPos)
        If iPos = -1 Then
            MessageBox.Show(ReportText, "Report Format Error - check match")
        Else
            sTmpValue = ReportText.Substring(locStartPos, iPos - locStartPos)
            ' On a match the span from Pos - 3 up to three characters past the closing quote is
            ' cut out; in the example above that is indexes 7 to 25.
            If Value = sTmpValue Then
                strValue = ReportText.Substring(0, Pos - 3) & ReportText.Substring(iPos + 3, ReportText.Length - (iPos + 3))
            Else
                ' Without a match only the three characters at Pos are removed and the rest of the
                ' token stays in the text.
                strValue = ReportText.Remove(Pos, 3)
            End If
        End If
        Return strValue
    End Function

    ''' <summary>
    ''' Same layout and cuts as CheckMatch, with the test inverted: the long span is cut out when
    ''' the values differ.
    ''' </summary>
    Private Function NotEqual(ByVal ReportText As String, ByVal Pos As Integer, ByVal Key As String, ByVal Value As String) As String
        Dim strValue As String = ReportText
        Dim iPos As Integer
        Dim sTmpValue As String
        Dim locStartPos As Integer

        locStartPos = Pos + Len(Key) + 4
        iPos = FindNextMatchingCharacter(ReportText, Chr(34), locStartPos)
        If iPos = -1 Then
            MessageBox.Show(ReportText, "Report Format Error - not equal")
        Else
            sTmpValue = ReportText.Substring(locStartPos, iPos - locStartPos)
            If Value <> sTmpValue Then
                strValue = ReportText.Substring(0, Pos - 3) & ReportText.Substring(iPos + 3, ReportText.Length - (iPos + 3))
            Else
                strValue = ReportText.Remove(Pos, 3)
            End If
        End If
        Return strValue
    End Function

    ''' <summary>
    ''' When Value is non-empty, Key.Length + 4 characters are cut out starting at Pos - 3, e.g.
    ''' indexes 7 to 15 for Pos 10 and a 5-character key; otherwise only the three characters at Pos
    ''' are removed.
    ''' </summary>
    Private Function CheckHasValue(ByVal ReportText As String, ByVal Pos As Integer, ByVal Key As String, ByVal Value As String) As String
        Dim strValue As String = ReportText

        ' Comparing with Nothing is the same as comparing with "" for VB strings, so both tests
        ' reject only the empty value.
        If (Value <> Nothing) And (Value <> "") Then
            strValue = ReportText.Substring(0, Pos - 3) & ReportText.Substring(Pos - 3 + Key.Length + 4, ReportText.Length - (Pos - 3 + Key.Length + 4))
        Else
            strValue = ReportText.Remove(Pos, 3)
        End If
        Return strValue
    End Function


    ''' <summary>
    ''' Linear 0-based scan that returns the index of the first one-character match at or after
    ''' StartPos, or -1 when StartPos is past the end or nothing matches.
    ''' </summary>
    Private Function FindNextMatchingCharacter(ByVal SearchText As String, ByVal SearchValue As String, ByVal StartPos As Integer) As Integer
        Dim iFirstConditionalPos As Integer = StartPos
        Dim strValue As String = SearchText

        Do While iFirstConditionalPos < SearchText.Length
            If SearchText.Substring(iFirstConditionalPos, 1) = SearchValue Then
                Return iFirstConditionalPos
            Else
                iFirstConditionalPos = iFirstConditionalPos + 1
            End If
        Loop
        Return -1
    End Function

    ''' <summary>
    ''' Returns reportText unless key occurs in bindConditions and value does not occur in
    ''' bindValues, in which case it returns "". Both tests are substring searches, so the key
    ''' "pain" also matches a condition "pain_level"; an empty value counts as found whenever
    ''' bindValues is non-empty.
    ''' </summary>
    Private Function CheckConditionals(ByVal reportText As String, ByVal bindConditions As String, ByVal bindValues As String, ByVal key As String, ByVal value As String) As String
        Dim iSearchPos As Integer
        Dim tmpText As String
        Dim strValue As String

        strValue = reportText

        iSearchPos = InStr(bindConditions, key)
        If iSearchPos <> 0 Then ' found the key/conditional in bindConditions
            iSearchPos = InStr(bindValues, value) ' check if the value for key is in bindValues
            If iSearchPos <> 0 Then  ' Value found
                strValue = reportText 'show the conditional
            Else
                strValue = "" ' show nothing
            End If
        Else
            strValue = reportText 'show the conditional if key is not found in bindConditions
        End If

        Return strValue
    End Function

    ''' <summary>
    ''' Strips S tags from each sentence, appends two spaces after it for most labels, and deletes
    ''' outright any sentence that contains a "%&gt;".
    ''' </summary>
    Private Function ProcessSentences(ByVal reportText As String) As String

        Dim iSentencePos As Integer
        Dim iSentenceEndPos As Integer
        Dim iSentenceLen As Integer
        Dim iNoListFoundPos As Integer


        iSentencePos = InStr(reportText, "<S>")
        Do While iSentencePos <> 0
            iSentenceEndPos = InStr(reportText, "</S>")
            If iSentenceEndPos = 0 Then
                MessageBox.Show("Invalid Sentance: " & reportText)
                Return reportText
            End If

            ' Only the first "%>" in the whole text is tested, so a "%>" earlier in the text hides
            ' a marker in a later sentence.
            iNoListFoundPos = InStr(reportText, "%>")

            If (iNoListFoundPos <> 0) And (iNoListFoundPos > iSentencePos) And (iNoListFoundPos < iSentenceEndPos) Then
                ' Length example: for "<S>ab</S>" at 1 with the closing tag at 6, 6 - 1 + 4 = 9
                ' characters, the whole sentence with both tags.
                reportText = reportText.Remove(iSentencePos - 1, iSentenceEndPos - iSentencePos + 4)
            Else

                ' The closing tag is removed before the opening tag so that iSentencePos, which
                ' lies earlier in the text, still points at "<S>".
                reportText = reportText.Remove(iSentenceEndPos - 1, 4) ' remove '</S>
                '#7780
                'support for 2 spaces between sentences
                '#9977 - no extra spacing for these labels
                If (Me._CurrentLabelId <> 100000) And (Me._CurrentLabelId <> 110000) Then
                    ' The spaces go where "</S>" stood, right after the sentence text.
                    reportText = reportText.Insert(iSentenceEndPos - 1, "  ")
                End If

                reportText = reportText.Remove(iSentencePos - 1, 3) ' remove '<S>

            End If


            iSentencePos = InStr(reportText, "<S>")

        Loop
        Return reportText
    End Function

    ''' <summary>
    ''' Resolves ListMT blocks (And_Or = 0, joined with "and") or ListMTOR blocks (any other value,
    ''' joined with "or"). Each matching token becomes its replacement word plus ", ", and the list
    ''' is then rejoined as "a, b and c"; a list with no match becomes the no-items marker.
    ''' </summary>
    Private Function ProcessListsMT(ByVal reportText As String, ByVal And_Or As Integer) As String

        Dim iListPos As Integer
        Dim iListEndPos As Integer

        Dim sList As String
        Dim iListLen As Integer
        Dim iConditionalPos As Integer
        Dim iConditionalLen As Integer
        Dim i As Integer
        Dim bFoundConditional As Boolean
        Dim sNewList As String
        Dim iFirstQuote As Integer
        Dim iSecRSQuote As Integer
        Dim iWord2ReplaceStartPos As Integer
        Dim iWord2ReplaceLen As Integer
        Dim sWord2Replace As String
        Dim iReportTextStartPos As Integer
        Dim iReportTextLen As Integer
        Dim sReplaceWord As String
        Dim sValue As String
        Dim bFoundListItem As Boolean
        Dim bAtSymbolFlag As Boolean

        Dim _SeatBeltFound As Boolean = False

        If And_Or = 0 Then
            iListPos = InStr(reportText, "<ListMT>")
        Else
            iListPos = InStr(reportText, "<ListMTOR>")
        End If

        ' ## Defect #6538 ## Begin.
        ' ## Check whether the report text holds the seatbelt or scoliosis lists; if so the list items get a second pass.
        If (InStr(reportText, "accident.mv_seatbelt") <> 0) _
           Or (InStr(reportText, "accident.mv_seat_broken")) Or (InStr(reportText, "phys_exam_xray.cerv_scoli_convex")) Or (InStr(reportText, "phys_exam_xray.thor_scoli_convex")) _
           Or (InStr(reportText, "phys_exam_xray.lumb_scoli_convex")) Then
            ' These names are looked for in the whole report text, not only inside the lists, and
            ' any one of them turns on a second pass over the table for every list this call
            ' handles.
            _SeatBeltFound = True
        End If
        ' ## Defect #6538  .. End.

        Do While iListPos <> 0
            bFoundListItem = False

            If And_Or = 0 Then
                iListEndPos = InStr(reportText, "</ListMT>")
            Else
                iListEndPos = InStr(reportText, "</ListMTOR>")
            End If

            If iListEndPos = 0 Then
                MessageBox.Show("Invalid ListMT: " & reportText)
                Return reportText
            End If
            If And_Or = 0 Then
                ' The opening tags are 8 and 10 characters long, so the content starts at iListPos
                ' + 7 or iListPos + 9 (0-based).
                sList = reportText.Substring(iListPos + 7, (iListEndPos - (iListPos + 8)))
            Else
                sList = reportText.Substring(iListPos + 9, (iListEndPos - (iListPos + 10)))
            End If
            iListLen = sList.Length

            For Each _entry In _hashTable
                ' InStr finds only the first occurrence of each key in this pass.
                iConditionalPos = InStr(sList, _entry.Key)

                If iConditionalPos <> 0 Then

                    sValue = _entry.Value
                    bAtSymbolFlag = False

                    If (sList.Substring(iConditionalPos - 3, 1) = "@") Then
                        bAtSymbolFlag = True
                        sList = sList.Remove(iConditionalPos - 3, 1)
                        iConditionalPos = iConditionalPos - 1 ' decrement index since string is one letter short now...

                        sValue = GetExamValue(_entry.Key, _entry.Value, bAtSymbolFlag)
                    End If

                    ' Worked example, with key k: in "<%k "a" "b"%>" the key is at 3, the quotes
                    ' at 5 and 7 (1-based), so sWord2Replace is Substring(5, 1) = "a".
                    iFirstQuote = InStr(iConditionalPos, sList, """")
                    iSecRSQuote = InStr(iFirstQuote + 1, sList, """")
                    sWord2Replace = sList.Substring(iFirstQuote, iSecRSQuote - iFirstQuote - 1)
                    ' This is the 0-based index just past "%>" (13 in the example), so the Remove
                    ' below takes iConditionalLen - iWord2ReplaceStartPos = 13 characters from 0,
                    ' the whole token.
                    iConditionalLen = InStr(iConditionalPos, sList, "%>") + 1
                    iWord2ReplaceStartPos = iConditionalPos - 3

                    ' A token matches when the value equals the first quoted word, ignoring case,
                    ' or when that word is "AutoReplace" and the value is non-empty, in which case
                    ' the value itself is printed.
                    If sValue.ToLower = sWord2Replace.ToLower Or (sWord2Replace = "AutoReplace" And sValue <> "") Then

                        iFirstQuote = InStr(iSecRSQuote + 1, sList, """")
                        iSecRSQuote = InStr(iFirstQuote + 1, sList, """")

                        If sWord2Replace = "AutoReplace" Then
                            sReplaceWord = sValue
                        Else
                            sReplaceWord = sList.Substring(iFirstQuote, iSecRSQuote - iFirstQuote - 1)
                        End If

                        ' The token is replaced by its second quoted word plus ", "; in the
                        ' example "b" sits between quotes 9 and 11, so the list becomes "b, ".
                        sList = sList.Remove(iWord2ReplaceStartPos, iConditionalLen - iWord2ReplaceStartPos)
                        sList = sList.Insert(iWord2ReplaceStartPos, sReplaceWord & ", ")

                        bFoundListItem = True
                    Else
                        ' A token that does not match disappears and leaves no text.
                        sList = sList.Remove(iWord2ReplaceStartPos, iConditionalLen - iWord2ReplaceStartPos)
                    End If

                End If
            Next
            ' Because the first pass handles only one occurrence of each key, this pass resolves a
            ' second occurrence of the same key in the list.
            If _SeatBeltFound = True Then
                For Each _entry In _hashTable

                    iConditionalPos = InStr(sList, _entry.Key)

                    If iConditionalPos <> 0 Then

                        sValue = _entry.Value
                        bAtSymbolFlag = False

                        If (sList.Substring(iConditionalPos - 3, 1) = "@") Then
                            bAtSymbolFlag = True
                            sList = sList.Remove(iConditionalPos - 3, 1)
                            iConditionalPos = iConditionalPos - 1 ' decrement index since string is one letter short now...

                            sValue = GetExamValue(_entry.Key, _entry.Value, bAtSymbolFlag)
                        End If

                        iFirstQuote = InStr(iConditionalPos, sList, """")
                        iSecRSQuote = InStr(iFirstQuote + 1, sList, """")
                        sWord2Replace = sList.Substring(iFirstQuote, iSecRSQuote - iFirstQuote - 1)
                        iConditionalLen = InStr(iConditionalPos, sList, "%>") + 1
                        iWord2ReplaceStartPos = iConditionalPos - 3

                        If sValue.ToLower = sWord2Replace.ToLower Or (sWord2Replace = "AutoReplace" And sValue <> "") Then
                            iFirstQuote = InStr(iSecRSQuote + 1, sList, """")
                            iSecRSQuote = InStr(iFirstQuote + 1, sList, """")

                            If sWord2Replace = "AutoReplace" Then
                                sReplaceWord = sValue
                            Else
                                sReplaceWord = sList.Substring(iFirstQuote, iSecRSQuote - iFirstQuote - 1)
                            End If


                            sList = sList.Remove(iWord2ReplaceStartPos, iConditionalLen - iWord2ReplaceStartPos)
                            sList = sList.Insert(iWord2ReplaceStartPos, sReplaceWord & ", ")

                            bFoundListItem = True
                        Else
                            sList = sList.Remove(iWord2ReplaceStartPos, iConditionalLen - iWord2ReplaceStartPos)
                        End If
                    End If
                Next
            End If

            ' The trailing ", " is trimmed and the last comma becomes " and" or " or": "a, b, c, "
            ' turns into "a, b and c". Text outside the tokens is trimmed too, but it is only used
            ' if some item matched.
            If sList.Length > 0 Then
                sList = sList.Substring(0, sList.Length - 2)
                iConditionalPos = InStrRev(sList, ",")
                If iConditionalPos <> 0 Then
                    If And_Or = 0 Then
                        sList = sList.Substring(0, iConditionalPos - 1) & " and" & sList.Substring(iConditionalPos, sList.Length - iConditionalPos)
                    Else
                        sList = sList.Substring(0, iConditionalPos - 1) & " or" & sList.Substring(iConditionalPos, sList.Length - iConditionalPos)
                    End If
                End If

                ' replace "!" with "%" to handle '%' sign printing.
                sList = sList.Replace("!", "%")

                ' replace "$" back to "." to handle '.' printing.
                sList = sList.Replace("$", ".")
            End If

            ' The closing tags are 9 and 11 characters long, so these lengths cover the block from
            ' its opening tag to the end of its closing tag.
            If And_Or = 0 Then
                reportText = reportText.Remove(iListPos - 1, iListEndPos + 9 - (iListPos))
            Else
                reportText = reportText.Remove(iListPos - 1, iListEndPos + 11 - (iListPos))
            End If

            If bFoundListItem = True Then
                reportText = reportText.Insert(iListPos - 1, sList)
            Else
                ' The marker contains "%>", which makes ProcessSentences delete the enclosing
                ' sentence.
                reportText = reportText.Insert(iListPos - 1, "<%NoListItemsFound%>")
            End If


            If And_Or = 0 Then
                iListPos = InStr(reportText, "<ListMT>")
            Else
                iListPos = InStr(reportText, "<ListMTOR>")
            End If

        Loop
        Return reportText
    End Function

    ''' <summary>
    ''' Same token rules as ProcessListsMT for ListMTM blocks, always joined with "and". Instead of
    ''' a second pass, every occurrence of each key is resolved here.
    ''' </summary>
    Private Function ProcessListsMTM(ByVal reportText As String) As String

        Dim iListPos As Integer
        Dim iListEndPos As Integer
        Dim sList As String
        Dim iListLen As Integer
        Dim iConditionalPos As Integer
        Dim iConditionalLen As Integer
        Dim bFoundConditional As Boolean
        Dim sNewList As String
        Dim iFirstQuote As Integer
        Dim iSecRSQuote As Integer
        Dim iWord2ReplaceStartPos As Integer
        Dim iWord2ReplaceLen As Integer
        Dim sWord2Replace As String
        Dim iReportTextStartPos As Integer
        Dim iReportTextLen As Integer
        Dim sReplaceWord As String
        Dim sValue As String
        ' flag to check if any one listmt match has been found
        Dim bFoundListItem As Boolean
        Dim bAtSymbolFlag As Boolean

        iListPos = InStr(reportText, "<ListMTM>")
        Do While iListPos <> 0
            bFoundListItem = False
            iListEndPos = InStr(reportText, "</ListMTM>")

            If iListEndPos = 0 Then
                MessageBox.Show("Invalid ListMTM: " & reportText)
                Return reportText
            End If

            ' "<ListMTM>" is 9 characters and "</ListMTM>" 10, hence the offsets here and in the
            ' Remove after the loop.
            sList = reportText.Substring(iListPos + 8, (iListEndPos - (iListPos + 9)))
            iListLen = sList.Length
            For Each _entry In _hashTable
                iConditionalPos = InStr(sList, _entry.Key)
                ' Each resolved token is removed or replaced, so searching again from the start
                ' finds the key's next occurrence; inserted replacement words are searched as
                ' well.
                Do While iConditionalPos <> 0

                    sValue = _entry.Value
                    bAtSymbolFlag = False

                    If (sList.Substring(iConditionalPos - 3, 1) = "@") Then
                        bAtSymbolFlag = True
                        sList = sList.Remove(iConditionalPos - 3, 1)
                        iConditionalPos = iConditionalPos - 1 ' decrement index since string is one letter short now...

                        sValue = GetExamValue(_entry.Key, _entry.Value, bAtSymbolFlag)
                    End If

                    iFirstQuote = InStr(iConditionalPos, sList, """")
                    iSecRSQuote = InStr(iFirstQuote + 1, sList, """")
                    sWord2Replace = sList.Substring(iFirstQuote, iSecRSQuote - iFirstQuote - 1)
                    iConditionalLen = InStr(iConditionalPos, sList, "%>") + 1
                    iWord2ReplaceStartPos = iConditionalPos - 3

                    If (sValue.ToLower = sWord2Replace.ToLower) Or (sWord2Replace = "AutoReplace" And sValue <> "") Then
                        iFirstQuote = InStr(iSecRSQuote + 1, sList, """")
                        iSecRSQuote = InStr(iFirstQuote + 1, sList, """")

                        If sWord2Replace = "AutoReplace" Then
                            sReplaceWord = sValue
                        Else
                            sReplaceWord = sList.Substring(iFirstQuote, iSecRSQuote - iFirstQuote - 1)
                        End If

                        sList = sList.Remove(iWord2ReplaceStartPos, iConditionalLen - iWord2ReplaceStartPos)
                        sList = sList.Insert(iWord2ReplaceStartPos, sReplaceWord & ", ")

                        bFoundListItem = True
                    Else
                        sList = sList.Remove(iWord2ReplaceStartPos, iConditionalLen - iWord2ReplaceStartPos)
                    End If
                    iConditionalPos = InStr(sList, _entry.Key)
                Loop
            Next


            If sList.Length > 0 Then
                sList = sList.Substring(0, sList.Length - 2)
                iConditionalPos = InStrRev(sList, ",")
                If iConditionalPos <> 0 Then
                    sList = sList.Substring(0, iConditionalPos - 1) & " and" & sList.Substring(iConditionalPos, sList.Length - iConditionalPos)
                End If

                ' replace "!" with "%" to handle '%' sign printing.
                sList = sList.Replace("!", "%")

                ' replace "$" back to "." to handle '.' printing.
                sList = sList.Replace("$", ".")
            End If

            reportText = reportText.Remove(iListPos - 1, iListEndPos + 10 - (iListPos))

            If bFoundListItem = True Then
                reportText = reportText.Insert(iListPos - 1, sList)
            Else
                reportText = reportText.Insert(iListPos - 1, "<%NoListItemsFound%>")
            End If

            iListPos = InStr(reportText, "<ListMTM>")

        Loop
        Return reportText
    End Function

    ''' <summary>
    ''' Turns the last comma into " and": "a, b, c" becomes "a, b and c"; text without a comma is
    ''' returned unchanged.
    ''' </summary>
    Private Function ReplaceLastCommaWithAnd(ByVal s As String) As String
        Dim iConditionalPos As Integer

        If s.Length > 0 Then
            iConditionalPos = InStrRev(s, ",")
            If iConditionalPos <> 0 Then
                s = s.Substring(0, iConditionalPos - 1) & " and" & s.Substring(iConditionalPos, s.Length - iConditionalPos)
            End If
        End If

        Return s

    End Function

    ''' <summary>
    ''' Uses "!,!" as the separator, so commas inside items are left alone. Example: in "x!,! y!,!
    ''' z" the last separator is at 7, which gives "x!,! y" &amp; " and" &amp; " z", and after the
    ''' final Replace the result is "x, y and z".
    ''' </summary>
    Private Function ReplaceLastCommaWithAnd2(ByVal s As String) As String
        Dim iConditionalPos As Integer

        If s.Length > 0 Then
            iConditionalPos = InStrRev(s, "!,!")
            If iConditionalPos <> 0 Then
                s = s.Substring(0, iConditionalPos - 1) & " and" & s.Substring(iConditionalPos + 2, s.Length - iConditionalPos - 2)
            End If
        End If

        Return s.Replace("!,!", ",")

    End Function

    ''' <summary>
    ''' Picks one active custom text for a label; when several exist, the choice is seeded from
    ''' VisitId + LabelId, so the same visit and label pick the same text each time.
    ''' </summary>
    Private Function GetRandomCustomText(ByVal VisitId As Integer, ByVal LabelId As Integer) As String

        Dim lc, bc As Integer
        Dim _text As String
        Dim bindItems As New ArrayList
        Dim sql As String
        Dim Cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim e As Exception
        Dim r As System.Random
        Dim n, rn As Integer

        sql = "select label_desc from report_custom_label where label_id = @LabelId and active = 'Y'"

        'Pain Levels should all come from one place for consistency
        If (Me._rptId = 5 Or Me._rptId = 6 Or Me._rptId = 7 Or Me._rptId = 30) And LabelId <> 5070 Then
            sql = sql & " and custom_txt_id = 1"  'Parent Form (Pain Levels)
        End If

        Try

            ' Cmd and dr start as Nothing, so the Finally checks skip any object that was never
            ' created when the query fails early.
            Cmd = New SqlClient.SqlCommand(sql, gDBConnection5)
            Cmd.Parameters.AddWithValue("@LabelId", LabelId)
            dr = Cmd.ExecuteReader

            Do While dr.Read
                bindItems.Add(dr(0))
            Loop

        Catch e
            ' Errors are only written to the debug output, and the rows read before the failure
            ' are still used below.
            Debug.WriteLine("GetRandomCustomText => Exception ..!!!! " & e.ToString)
        Finally
            If dr IsNot Nothing Then dr.Close()
            If Cmd IsNot Nothing Then Cmd.Dispose()
        End Try


        If bindItems.Count > 0 Then
            If bindItems.Count = 1 Then
                Return bindItems(0)
            Else
                r = New System.Random(VisitId + LabelId)
                ' Next(1, Count + 1) returns 1 to Count, e.g. 1 to 3 for three rows, and n - 1
                ' turns that into a list index.
                n = r.Next(1, bindItems.Count + 1)

                Return bindItems(n - 1)
            End If
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Reports, through the ByRef PriorVisitId, the patient's lowest visit id whose visit type
    ''' stage is Initial.
    ''' </summary>
    Private Function GetPriorVisit(ByRef PriorVisitId As Integer, ByVal PatientId As Integer)

        Dim lc, bc, iPriorVisitId As Integer
        Dim _text As String
        Dim bindItems As New ArrayList
        Dim sql As String
        Dim Cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim e As Exception
        Dim sPriorValue As String

        ' -1 is set first, so it stays the answer when no visit matches, when MIN returns NULL or
        ' when the query fails.
        PriorVisitId = -1

        sql = "select min(visit_id) from visits a, visit_type b where patient_id = @PatientId and a.visit_type_id = b.visit_type_id and b.visit_stage = 'Initial'"

        Try
            Cmd = New SqlClient.SqlCommand(sql, gDBConnection5)
            Cmd.Parameters.AddWithValue("@PatientId", PatientId)
            dr = Cmd.ExecuteReader


            dr.Read()

            If Not dr.IsDBNull(0) Then
                PriorVisitId = dr.GetInt32(0)
            End If

        Catch e
            Debug.WriteLine("GetRandomCustomText => Exception ..!!!! " & e.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
            If Cmd IsNot Nothing Then Cmd.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' True only when the prior table holds a non-empty value for entry; Nothing compares equal to
    ''' "" and gives False.
    ''' </summary>
    Private Function IsPriorValuePresent(ByVal entry As String) As Boolean

        Dim sPriorValue As String

        sPriorValue = _hashTablePrior(entry)

        If sPriorValue <> "" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the current value unchanged, the prior-visit value when GetPriorValue is True, or,
    ''' for the visit date in reports 99 and 14, the date followed by an RTF paragraph break.
    ''' </summary>
    Private Function GetExamValue(ByVal EntryKey As String, ByVal EntryValue As String, ByVal GetPriorValue As Boolean) As String

        If Not GetPriorValue Then

            If EntryKey = "visits.visit_date" And (_rptId = 99 Or _rptId = 14) Then

                ' bSkipAdding2SpacesForSentence true to prevent adding two spaces after the visit date at the end of prologue sentence.
                bSkipAdding2SpacesForSentence = True
                ' Sets bSkipAdding2SpacesForSentence, and the appended " \par" is the RTF control
                ' word that ends the paragraph right after the date.
                Return EntryValue & " \par"

            Else
                Return EntryValue
            End If
        Else
            ' EntryValue is ignored here, and the value comes only from _hashTablePrior.
            Return _hashTablePrior(EntryKey)
        End If
    End Function

End Class
