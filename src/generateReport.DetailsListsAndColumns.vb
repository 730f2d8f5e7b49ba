' Turns report templates and field values into RTF report text. saveDetails appends headings,
' subheadings and description text to a StringBuilder the caller passes in. It uses the
' class-level PrevSection, PrevSubSection and PriorSectionPrintedAsParagraph values, so a heading
' is written only when it differs from the one written last. ProcessLists, ProcessListsWithSuffix
' and ProcessColumns rewrite marked-up template blocks by finding _hashTable keys inside <%key%>
' placeholders, resolving "@"-prefixed ones through GetExamValue, and inserting a NoListItemsFound
' or NoColumnItemsFound placeholder when nothing in a block was populated. The remaining helpers
' query or delete rows over swglobals.gDBConnection4 and build a header insert string.
Imports System.Text
Imports melralin.solutions.globals

Partial Public Class generateReport

    'Declare all variables

    'Named Variables

    Private Function getReportId(ByVal reportId As Integer) As Integer
        ' Returns the rpt_id of the last report_section row read for reportId, 1 when no row
        ' matches, and 0 when the query throws.
        Dim sqlCommand As SqlClient.SqlCommand
        Dim sqlDataReader As SqlClient.SqlDataReader
        ' The id is an Integer, so the concatenated SQL always holds a plain number.
        Dim strQuery As String = "select * from report_section where rpt_id = " & reportId
        Dim returnVal As Integer = 1
        Try
            ' The command runs on swglobals.gDBConnection4, which must already be open for
            ' ExecuteReader to succeed.
            sqlCommand = New SqlClient.SqlCommand(strQuery, swglobals.gDBConnection4)
            sqlDataReader = sqlCommand.ExecuteReader
            ' Every matching row overwrites returnVal, so with several rows the last one read
            ' wins.
            While sqlDataReader.Read
                returnVal = CType(sqlDataReader("rpt_id"), Integer)
            End While
        Catch ex As Exception
            returnVal = 0
            Debug.WriteLine("Exception ..!!!! " + ex.Message)
        Finally
            ' The reader is closed here so the shared connection can run its next command.
            If sqlDataReader IsNot Nothing Then sqlDataReader.Close()
            sqlCommand.Dispose()
        End Try

        Return returnVal
    End Function

    ''' <summary>
    ''' Removes every row of tableName, since the statement has no where clause; returns False and
    ''' writes to Debug when the command throws.
    ''' </summary>
    Private Function deleteRecord(ByVal tableName As String) As Boolean
        Dim sqlCommand As SqlClient.SqlCommand
        Dim deleteStatment As String
        Dim dbResult As Boolean

        Try
            deleteStatment = "delete from " + tableName
            sqlCommand = New SqlClient.SqlCommand(deleteStatment, swglobals.gDBConnection4)
            sqlCommand.ExecuteNonQuery()
            dbResult = True

        Catch ex As Exception
            dbResult = False
            Debug.WriteLine("Exception while deleting record..!!!! " + ex.Message)
        Finally
            sqlCommand.Dispose()
        End Try

        Return dbResult
    End Function

    ''' <summary>
    ''' Appends one detail entry to RtfReportBody. A section heading is written only when
    ''' detailsHeading differs from PrevSection, and a subheading only when detailsSubHeading
    ''' differs from PrevSubSection. The description is then cleaned and appended in paragraph or
    ''' block form. The function's own result is always True; ReturnValue only records whether a
    ''' section heading was appended during this call.
    ''' </summary>
    Private Function saveDetails(ByVal detailsHeading As String, ByVal detailsSubHeading As String, ByVal detailsDescription As String, ByRef RptOptions As ReportOptions, ByRef RtfReportBody As StringBuilder, ByVal FormAsParagraph As String) As Boolean
        Dim ReturnValue As Boolean = False

        Debug.WriteLine("* Start Save Details: " & Now.ToLongTimeString)

        If PrevSection <> detailsHeading Then
            If detailsHeading <> "" Then
                ' A trailing "\par " or "\par" is trimmed so the section heading is not preceded
                ' by an extra empty paragraph.
                If RtfReportBody IsNot Nothing And RtfReportBody.Length <> 0 Then
                    If RtfReportBody.ToString.Substring(RtfReportBody.Length - 5, 5) = "\par " Then
                        'Remove '\par ' from end of RtfReportBody before adding section header
                        RtfReportBody.Remove(RtfReportBody.Length - 5, 5)
                    ElseIf RtfReportBody.ToString.Substring(RtfReportBody.Length - 4, 4) = "\par" Then
                        'Remove '\par' from end of RtfReportBody before adding section header
                        RtfReportBody.Remove(RtfReportBody.Length - 4, 4)
                    End If
                End If

                RtfReportBody.Append(RptOptions.FormatSection(detailsHeading))
                ReturnValue = True
            End If

            ' PrevSection is updated even for an empty heading, so a later non-empty heading is
            ' still seen as a change.
            PrevSection = detailsHeading
        End If

        If PrevSubSection <> detailsSubHeading Then
            If RtfReportBody IsNot Nothing And RtfReportBody.Length <> 0 Then
                ' When a section heading was just appended (ReturnValue True), its formatting is
                ' left intact and no "\par" is trimmed.
                If RtfReportBody.ToString.Substring(RtfReportBody.Length - 5, 5) = "\par " And Not ReturnValue Then
                    'Remove '\par ' from end of RtfReportBody before adding section header
                    RtfReportBody.Remove(RtfReportBody.Length - 5, 5)
                ElseIf RtfReportBody.ToString.Substring(RtfReportBody.Length - 4, 4) = "\par" And Not ReturnValue Then
                    'Remove '\par' from end of RtfReportBody before adding section header
                    RtfReportBody.Remove(RtfReportBody.Length - 4, 4)
                End If
            End If

            If detailsSubHeading <> "" Then
                RtfReportBody.Append(RptOptions.FormatSubSection(detailsSubHeading))
            Else
                ' An empty subheading that differs from the previous one still ends the current
                ' paragraph.
                RtfReportBody.Append("\par")
            End If

            PrevSubSection = detailsSubHeading
        End If

        ' Each pass turns every pair of line feeds into one, roughly halving any run. For example,
        ' 5 line feeds become 3, then 2, then 1. Fifteen passes reduce every run shorter than 2^15
        ' to a single line feed.
        detailsDescription = detailsDescription.Replace(ChrW(10) & ChrW(10), ChrW(10))
        detailsDescription = detailsDescription.Replace(ChrW(10) & ChrW(10), ChrW(10))
        detailsDescription = detailsDescription.Replace(ChrW(10) & ChrW(10), ChrW(10))
        detailsDescription = detailsDescription.Replace(ChrW(10) & ChrW(10), ChrW(10))
        detailsDescription = detailsDescription.Replace(ChrW(10) & ChrW(10), ChrW(10))
        detailsDescription = detailsDescription.Replace(ChrW(10) & ChrW(10), ChrW(10))
        detailsDescription = detailsDescription.Replace(ChrW(10) & ChrW(10), ChrW(10))
        detailsDescription = detailsDescription.Replace(ChrW(10) & ChrW(10), ChrW(10))
        detailsDescription = detailsDescription.Replace(ChrW(10) & ChrW(10), ChrW(10))
        detailsDescription = detailsDescription.Replace(ChrW(10) & ChrW(10), ChrW(10))
        detailsDescription = detailsDescription.Replace(ChrW(10) & ChrW(10), ChrW(10))
        detailsDescription = detailsDescription.Replace(ChrW(10) & ChrW(10), ChrW(10))
        detailsDescription = detailsDescription.Replace(ChrW(10) & ChrW(10), ChrW(10))
        detailsDescription = detailsDescription.Replace(ChrW(10) & ChrW(10), ChrW(10))
        detailsDescription = detailsDescription.Replace(ChrW(10) & ChrW(10), ChrW(10))

        ' Only one leading and one trailing line feed are stripped. An empty description makes
        ' Substring throw here, so callers must pass text.
        If detailsDescription.Substring(0, 1) = ChrW(10) Then detailsDescription = detailsDescription.Substring(1, detailsDescription.Length - 1)
        If detailsDescription.Substring(detailsDescription.Length - 1, 1) = ChrW(10) Then detailsDescription = detailsDescription.Substring(0, detailsDescription.Length - 1)
        ' Remaining line feeds become RTF paragraph breaks, and <b> and </b> become RTF bold on
        ' and off.
        detailsDescription = detailsDescription.Replace(ChrW(10), "\par" & ControlChars.CrLf)
        detailsDescription = detailsDescription.Replace("<b>", "\b ")
        detailsDescription = detailsDescription.Replace("</b>", "\b0 ")

        'Conditionally add paragraph after heading and sub heading
        If FormAsParagraph = "Y" Then
            ' Paragraph-form text runs straight on after the heading with no paragraph reset.
            RtfReportBody.Append(detailsDescription)
            PriorSectionPrintedAsParagraph = True
        Else
            If PriorSectionPrintedAsParagraph Then
                ' Block-form text resets paragraph formatting with \pard. It adds one extra blank
                ' paragraph when the previous entry was paragraph form, and ends with "\par ",
                ' which the next heading may trim.
                RtfReportBody.Append(ControlChars.CrLf & "\pard\par\par" & ControlChars.CrLf & detailsDescription & "\par ")
            Else
                RtfReportBody.Append(ControlChars.CrLf & "\pard\par" & ControlChars.CrLf & detailsDescription & "\par ")
            End If
            PriorSectionPrintedAsParagraph = False
        End If

        Try
            saveDetails = True
        Catch ex As Exception
            saveDetails = False
            Debug.WriteLine("Error in inserting the record..!!" + ex.Message)
        Finally

        End Try

        Debug.WriteLine("* End Save Details: " & Now.ToLongTimeString)
    End Function

    ''' <summary>
    ''' Scans every _hashTable entry and returns the value whose key equals varValue, or "" when no
    ''' key matches.
    ''' </summary>
    Private Function getHeader(ByVal varValue As String) As String
        Dim strHeader As String = ""

        For Each _entry In _hashTable
            If _entry.Key = varValue Then
                strHeader = _entry.Value
            End If
        Next

        Return strHeader
    End Function

    ''' <summary>
    ''' Builds an insert statement for report_header_dummy_table with each of the ten values wrapped
    ''' in single quotes, and returns True unless building the string throws.
    ''' </summary>
    Private Function saveHeader(ByVal reportPatientName As String, ByVal reportAddressOne As String, ByVal reportAddressTwo As String, ByVal reportPhoneNo As String, ByVal reportFileNo As String, ByVal reportDob As String, ByVal reportDoAccident As String, ByVal reportDoExamination As String, ByVal reportDoctorsName As String, ByVal reportHeading As String) As Boolean
        Try
            Dim strHeaderInsert As String = "" + "Insert into report_header_dummy_table(" + _
            "report_patient_name, report_address_one, report_address_two, report_phone_no, report_file_no, report_dob, " + _
            "report_do_accident, report_do_examination, report_doctors_name, report_heading)" + _
             "values('" + reportPatientName + "','" + reportAddressOne + "','" + reportAddressTwo + "','" + _
             reportPhoneNo + "','" + reportFileNo + "','" + reportDob + "','" + reportDoAccident + "','" + _
             reportDoExamination + "','" + reportDoctorsName + "','" + reportHeading + "')"

            saveHeader = True

        Catch ex As Exception
            saveHeader = False
            Debug.WriteLine("Error in inserting the record..!!" + ex.Message)
        Finally

        End Try


    End Function


    ''' <summary>
    ''' Rewrites every &lt;List&gt;...&lt;/List&gt; block in the template. Each populated
    ''' placeholder becomes its value followed by ", ", unpopulated ones are dropped, and the last
    ''' comma becomes " and". For example, C5, C6 and C7 populated give "C5, C6 and C7".
    ''' </summary>
    Private Function ProcessLists(ByVal reportText As String) As String
        Dim found As Boolean
        Dim appendPos As Integer
        Dim listText As String
        Dim listTextLength As Integer

        'Find position of next list marker in template
        Dim listPos As Integer = InStr(reportText, "<List>")

        ' Each pass replaces the first block, so the loop ends once no "<List>" remains, or
        ' returns early on a missing end marker.
        While listPos <> 0
            'Initialise list item found toggle for each list found
            found = False

            'Find posistion of end-list marker
            appendPos = InStr(reportText, "</List>")

            'Stop processing list if no end-list marker found
            If appendPos = 0 Then
                ' An unterminated list stops all further processing, and the template is returned
                ' as it stands.
                MessageBox.Show("Invalid List: " + reportText)
                Return reportText
            End If

            'Get list of items separated by commas
            listText = reportText.Substring(listPos + 5, appendPos - (listPos + 6))
            ' The text between the markers starts 6 characters after the 1-based listPos. For
            ' "<List>ab</List>", listPos 1 and end marker 9 give Substring(6, 2) = "ab". Its
            ' original length is kept for removing the whole block later.
            listTextLength = listText.Length

            For Each _entry In _hashTable
                'Insert field value to rtf if presenr in list
                appendPos = InStr(listText, CType(_entry.Key, String))

                ' InStr matches the key anywhere in the list text; entries keyed "patient.his_her"
                ' are never inserted into a list.
                If appendPos <> 0 And _entry.Key.ToString <> "patient.his_her" Then
                    Dim fieldText As String = CType(_entry.Value, String)

                    'Override field type if force code prefixed in template
                    Dim fieldType As Boolean

                    ' For "<@%key%>", the character three places before the 1-based key position
                    ' is "@". Removing it leaves "<%key%>", and the value then comes from
                    ' GetExamValue.
                    If listText.Substring(appendPos - 3, 1) = "@" Then
                        fieldType = True
                        listText = listText.Remove(appendPos - 3, 1)
                        appendPos = appendPos - 1

                        fieldText = GetExamValue(CType(_entry.Key, String), CType(_entry.Value, String), fieldType)
                    End If

                    'Only process populated values
                    If fieldText <> "" Then

                        ' Values that occur anywhere in this concatenated string, such as spinal
                        ' levels or the imaging terms, keep their case. Three of them are
                        ' rewritten to lower-case forms, and all other values go through
                        ' FormatValue with "LC".
                        If InStr("C1C2C3C4C5C6C7T1T2T3T4T5T6T7T8T9T10T11T12L1L2L3L4L5S1S2SUVSTDsAIDSan MRIa CT ScanSCMDavis SeriesA-P Lower CervicalA-P Open MouthA-POblique L/R", fieldText) <> 0 Then

                            If fieldText = "A-P Lower Cervical" Then
                                fieldText = "A-P lower cervical"
                            ElseIf fieldText = "A-P Open Mouth" Then
                                fieldText = "A-P open mouth"
                            ElseIf fieldText = "Davis Series" Then
                                fieldText = "Davis series"
                            End If

                            listText = Replace(listText, "<%" + _entry.Key + "%>", fieldText + ", ")
                        Else
                            listText = Replace(listText, "<%" + _entry.Key + "%>", FormatValue(fieldText, "LC") + ", ")
                        End If

                        found = True
                    Else
                        'Remove field not populated
                        listText = Replace(listText, "<%" + _entry.Key + "%>", "")
                    End If
                End If
            Next

            ' Every inserted value ends in ", ", so the last two characters are dropped. For "C5,
            ' C6, " this gives "C5, C6", and InStrRev then finds the last comma.
            If listText.Length > 0 Then
                listText = listText.Substring(0, listText.Length - 2)

                appendPos = InStrRev(listText, ",", , CompareMethod.Binary)

                If appendPos <> 0 Then
                    ' The text before the comma, then " and", then the text after the comma: "C5,
                    ' C6" becomes "C5 and C6".
                    listText = (listText.Substring(0, appendPos - 1) + " and" + listText.Substring(appendPos, listText.Length - appendPos))
                End If
            End If

            'Remove processed list from template
            reportText = reportText.Remove(listPos - 1, listTextLength + 13)

            ' The block removed just before this was listTextLength plus 13 characters, the 6 of
            ' "<List>" and 7 of "</List>". The result or the NoListItemsFound placeholder is
            ' inserted at the same place.
            If found Then
                reportText = reportText.Insert(listPos - 1, listText)
            Else
                reportText = reportText.Insert(listPos - 1, "<%NoListItemsFound%>")
            End If

            'Look for another list
            listPos = InStr(reportText, "<List>")

        End While

        Return reportText

    End Function

    ''' <summary>
    ''' Works like ProcessLists for &lt;ListSuffix&gt;...&lt;/ListSuffix&gt; blocks. The block
    ''' content starts with three quoted values, read in order: text added after a single item, text
    ''' added after a joined list of several items, and a function type.
    ''' </summary>
    Private Function ProcessListsWithSuffix(ByVal reportText As String) As String
        Dim found As Boolean
        Dim appendPos As Integer
        Dim listText As String
        Dim listTextLength As Integer
        Dim listSuffix As String

        'Find position of next list marker in template
        Dim listPos As Integer = InStr(reportText, "<ListSuffix>")

        While listPos <> 0
            'Initialise list item found toggle for each list found
            found = False

            'Find posistion of end-list marker
            appendPos = InStr(reportText, "</ListSuffix>")

            'Stop processing list if no end-list marker found
            If appendPos = 0 Then
                MessageBox.Show("Invalid List: " + reportText)
                Return reportText
            End If

            'Get list of items separated by commas
            listText = reportText.Substring(listPos + 11, appendPos - (listPos + 12))
            ' The content starts 12 characters after "<ListSuffix>", and its original length is
            ' used for the 25-character marker removal later.
            listTextLength = listText.Length

            Dim p1 As Integer = 0
            Dim p2 As Integer

            ' InStr is 1-based, so Substring(p1, p2 - p1 - 1) takes exactly the characters between
            ' the two quotes.
            p1 = InStr(1, listText, """")
            p2 = InStr(p1 + 1, listText, """")
            Dim strVal1 As String

            strVal1 = listText.Substring(p1, p2 - p1 - 1)
            listText = listText.Remove(p1, p2 - p1 + 1)

            p1 = InStr(1, listText, """")
            p2 = InStr(p1 + 1, listText, """")
            listSuffix = listText.Substring(p1, p2 - p1 - 1)
            listText = listText.Remove(p1, p2 - p1 + 1)

            p1 = InStr(1, listText, """")
            p2 = InStr(p1 + 1, listText, """")
            Dim funcType As String
            funcType = listText.Substring(p1, p2 - p1 - 1)
            listText = listText.Remove(p1, p2 - p1)

            ' The last character of the remaining text is dropped before placeholders are matched.
            listText = listText.Substring(0, listText.Length - 1)

            For Each _entry In _hashTable
                'Insert field value to rtf if presenr in list
                appendPos = InStr(listText, CType(_entry.Key, String))

                If appendPos <> 0 Then
                    Dim fieldText As String = CType(_entry.Value, String)

                    'Override field type if force code prefixed in template
                    Dim fieldType As Boolean

                    If listText.Substring(appendPos - 3, 1) = "@" Then
                        fieldType = True
                        listText = listText.Remove(appendPos - 3, 1)
                        appendPos = appendPos - 1

                        fieldText = GetExamValue(CType(_entry.Key, String), CType(_entry.Value, String), fieldType)
                    End If

                    'Only process populated values
                    If fieldText <> "" Then
                        ' Values found in this shorter spinal-level string are inserted unchanged.
                        ' Otherwise funcType "L" formats through FormatValue with "LC", and any
                        ' other type inserts the raw value.
                        If InStr("C1C2C3C4C5C6C7T1T2T3T4T5T6T7T8T9T10T11T12L1L2L3L4L5S1S2SCM", fieldText) <> 0 Then
                            'Cervical discs are concatenated (i.e. C1C2C3...)
                            listText = Replace(listText, "<%" + _entry.Key + "%>", fieldText + ", ")
                        ElseIf funcType = "L" Then
                            'funcType = Look Up (e.g. body parts)
                            listText = Replace(listText, "<%" + _entry.Key + "%>", FormatValue(fieldText, "LC") + ", ")
                        Else
                            listText = Replace(listText, "<%" + _entry.Key + "%>", fieldText + ", ")
                        End If

                        found = True
                    Else
                        'Remove field not populated
                        listText = Replace(listText, "<%" + _entry.Key + "%>", "")
                    End If
                End If
            Next

            If listText.Length > 0 Then
                listText = listText.Substring(0, listText.Length - 2)

                appendPos = InStrRev(listText, ",", , CompareMethod.Binary)

                If appendPos <> 0 Then
                    ' With several items, the last comma becomes " and" and listSuffix is
                    ' appended. For "C5, C6" and suffix "levels", this gives "C5 and C6 levels".
                    listText = (listText.Substring(0, appendPos - 1) + " and" + listText.Substring(appendPos, listText.Length - appendPos) + " " + listSuffix)
                Else
                    ' A single item has no comma and gets the first quoted value instead.
                    listText = listText + " " + strVal1
                End If
            End If

            'Remove processed list from template
            reportText = reportText.Remove(listPos - 1, listTextLength + 25)

            ' When no placeholder had a value, the NoListItemsFound placeholder takes the block's
            ' place.
            If found Then
                reportText = reportText.Insert(listPos - 1, listText)
            Else
                reportText = reportText.Insert(listPos - 1, "<%NoListItemsFound%>")
            End If

            'Look for another list
            listPos = InStr(reportText, "<ListSuffix>")

        End While

        Return reportText

    End Function

    ''' <summary>
    ''' Rewrites every &lt;ColN&gt;...&lt;/ColN&gt; block, where the single digit N gives how many
    ''' tabs pad an empty first column. The first placeholder is handled as the column heading and
    ''' the rest as values. Each value is formatted with FormatValue and followed by colText.
    ''' </summary>
    Private Function ProcessColumns(ByVal reportText As String) As String
        Dim colText As String = ""

        Dim found As Boolean
        Dim pos As Integer
        Dim anyValues As Boolean
        Dim fieldCount As Integer
        Dim startPos As Integer
        Dim appendTo As Integer
        Dim newColText As String
        Dim endPos As Integer
        Dim fieldLength As Integer
        Dim fieldLen As Integer
        Dim fieldType As Boolean
        Dim tabAppend As Integer
        Dim colHeading As String
        Dim oCode As String

        ' When the template refers to any of these three muscle or spine fields, every column
        ' value gets "/5" appended.
        If InStr(reportText, "phys_exam_add_notes.uemuscle") > 0 Or InStr(reportText, "phys_exam_add_notes.lemuscle") > 0 Or InStr(reportText, "phys_exam_add_notes.cervicalsp") > 0 Then
            colText = "/5"
        End If

        'Find position of next list marker in template
        startPos = InStr(reportText, "<Col")

        While startPos <> 0
            found = False
            anyValues = False
            fieldLength = 0
            ' The digit follows "<Col", at 0-based startPos + 3 for a 1-based startPos; a
            ' non-digit there makes the conversion throw.
            fieldCount = CType(reportText.Substring(startPos + 3, 1), Integer)

            endPos = InStr(reportText, "</Col>")


            'Stop processing list if no end-list marker found
            If endPos = 0 Then
                MessageBox.Show("Invalid List: " + reportText)

                Return reportText
            End If

            ' The content starts after the 6-character "<ColN>" opener, and fieldLen plus 12 later
            ' removes the opener, the content and "</Col>".
            newColText = reportText.Substring(startPos + 5, endPos - (startPos + 6))
            fieldLen = newColText.Length

            ' appendTo is the 0-based start of the first "<%" placeholder, or of the first "<@%"
            ' when there is no plain one.
            appendTo = InStr(1, newColText, "<%", 0) - 1
            If appendTo < 0 Then appendTo = InStr(1, newColText, "<@%", 0) - 1

            ' One past the 1-based "%>" position is the 0-based index just after ">". For "<%a%>",
            ' appendTo 0 and tabAppend 5 give colHeading "<%a%>".
            tabAppend = InStr(1, newColText, "%>", 0) + 1

            colHeading = newColText.Substring(appendTo, tabAppend - appendTo)

            ' This first pass handles only keys inside the heading placeholder.
            For Each _entry In _hashTable

                pos = InStr(colHeading, CType(_entry.Key, String))

                If pos <> 0 Then

                    Dim fieldText As String = CType(_entry.Value, String)

                    oCode = ""

                    'Override field type if force code prefixed in template
                    If colHeading.Substring(1, 1) = "@" Then
                        ' "<@%" at the heading's start routes the value through GetExamValue, and
                        ' oCode rebuilds the same placeholder text for Replace.
                        fieldType = True
                        oCode = "@"
                        fieldText = GetExamValue(CType(_entry.Key, String), CType(_entry.Value, String), fieldType)
                    End If

                    If fieldText <> "" Then
                        newColText = Replace(newColText, "<" + oCode + "%" + _entry.Key + "%>", FormatValue(fieldText, "") + colText)
                        found = True
                    Else
                        'Dont print data if values not populated
                        newColText = Replace(newColText, "<" + oCode + "%" + _entry.Key + "%>", "")

                        'Pad unpopulated columns with tabs
                        While fieldLength < fieldCount
                            ' Tabs go in where the heading placeholder was. fieldLength is shared
                            ' across the pass, so each block gets at most fieldCount tabs.
                            newColText = newColText.Insert(appendTo, vbTab)
                            fieldLength = fieldLength + 1
                        End While

                    End If

                End If

            Next


            ' The second pass fills the remaining placeholders. As in the list functions, "@"
            ' three characters before the key marks a GetExamValue lookup.
            For Each _entry In _hashTable
                pos = InStr(newColText, CType(_entry.Key, String))

                If pos <> 0 Then

                    Dim fieldText As String = CType(_entry.Value, String)

                    oCode = ""

                    'Override field type if force code prefixed in template
                    If newColText.Substring(pos - 3, 1) = "@" Then
                        fieldType = True
                        oCode = "@"
                        fieldText = GetExamValue(CType(_entry.Key, String), CType(_entry.Value, String), fieldType)
                    End If

                    ' anyValues records whether any non-heading placeholder was populated.
                    If fieldText <> "" Then
                        newColText = Replace(newColText, "<" + oCode + "%" + _entry.Key + "%>", FormatValue(fieldText, "") + colText)
                        anyValues = True
                    Else
                        'Dont print data if values not populated
                        newColText = Replace(newColText, "<" + oCode + "%" + _entry.Key + "%>", "")
                    End If

                End If
            Next

            ' A block is kept when either the heading or any other placeholder had a value.
            ' Otherwise the NoColumnItemsFound placeholder replaces it.
            If found Or anyValues Then
                'Replace columns in template
                reportText = reportText.Remove(startPos - 1, fieldLen + 12)
                reportText = reportText.Insert(startPos - 1, newColText)
            Else
                reportText = reportText.Remove(startPos - 1, fieldLen + 12)
                reportText = reportText.Insert(startPos - 1, "<%NoColumnItemsFound%>")
            End If

            'Find next column
            startPos = InStr(reportText, "<Col")
        End While

        Return reportText
    End Function

End Class
