' Holds the state used to build a report: print options, report and note identifiers, and two
' hashtables of bind values. loadHashTable chooses rows from report_bind by _rptId and _noteType.
' It resolves each row through resturnResult for one patient and visit, and stores the result
' under a key cut from the bind text. _rptId, _noteType and bPrintExamFindingsOnSOAP must be set
' before it is called, and it reads through the open gDBConnection4.
Option Strict Off
Option Explicit On 
Imports C1.C1Excel
Imports C1.C1Report
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports System.Data.SqlClient
Imports SchedulerShared
Imports melralin.solutions.globals.swglobals
Imports melralin.solutions.globals
Imports AxSIGPLUSLib
Imports System.Drawing.Printing
Imports rtfhelper.RTFHelper
Imports Microsoft.Office.Interop

Partial Public Class generateReport
#Region " Variables Declaration "
    ''' <summary>
    ''' Bind-key-to-value tables; loadHashTable fills whichever table it is given by reference.
    ''' </summary>
    Private _hashTable As New Hashtable
    Private _hashTablePrior As New Hashtable

    Dim _entry As DictionaryEntry = Nothing
    Dim _entryPrior As DictionaryEntry = Nothing
    Dim PrevSection As String = ""
    Dim PrevSubSection As String = ""

    Dim PrintTreatmentDiagnosis As Boolean
    Dim PrintTreatmentPurpose As Boolean
    Dim PrintSubluxOnExam As Boolean
    Dim PrintSubluxOnSOAP As Boolean
    Dim PrintSubluxDetails As Boolean
    Dim PrintOutcomesInSoap As Boolean
    Dim PrintSSNInHeader As Boolean
    Dim PrintAccidentDateInHeader As Boolean
    Dim PriorSectionPrintedAsParagraph As Boolean
    Dim PrintDiagnosisInAssessment As Boolean
    Dim PrintLogInTreatmentSection As Boolean
    Dim PrintTreatmentsOrderEntered As Boolean
    Dim bSkipAdding2SpacesForSentence As Boolean
    Dim ComplaintCount As Integer = 1 ' set the complaint count as 1 in order to get first entry... 

    Dim PatientComplaints As New ArrayList()
    Dim PatientComplaint As structPatientCompliants
    Dim PatientNewConditions As String

    Dim pic() As Byte
    Dim ms As System.IO.MemoryStream
    Dim TempImage As Image

    Public PriorVisitId As Integer
    Dim LogPrintTitle As String
    Dim bPrintExamFindingsOnSOAP As Boolean = False
    Dim bPrintMiddleName As Boolean = False
    Dim bPrintAllNewPage As Boolean = False
    Dim bBlankLineComplaints As Boolean = False
    Dim bBlankLinePlan As Boolean = False
    Dim bBoldTitleComplaints As Boolean = False
    Dim bBoldTitlePlan As Boolean = False
    Dim bPrintDetailedGoalsSOAP As Boolean = False
    Dim bPrintPlanCounter As Boolean
    Dim PrintFixationDetails As Boolean
    Dim NoPrintDiagnosisSoap As Boolean

    Dim _rptName As String
    Dim _rptId As Integer
    Dim _noteType As Integer
    Dim _CurrentLabelId As Integer
    Dim _RptType As String
    Dim _ExamComplaintsLabelId As Integer
    Dim _SOAPComplaintsLabelId As Integer
    Dim _CaseId As Integer
    Dim _VisitDate As DateTime


#End Region
    Dim print_note_on_top As Boolean = False
    Dim print_note_car_return As Boolean = False

    ''' <summary>
    ''' Returns True only when the query and every row load without an exception; a failure leaves
    ''' the rows added so far in HashTbl.
    ''' </summary>
    Private Function loadHashTable(ByVal patientId As Integer, ByVal visitId As Integer, _
                                   ByRef HashTbl As Hashtable) As Boolean
        Dim _sqlCmd As SqlCommand
        Dim _rdr As SqlDataReader
        Dim _key As String
        Dim _sqlPhraseToNoPrint As String
        Dim bReturn As Boolean = False


        ' Binds from report_admin, employee and notes are left out for every report type.
        _sqlPhraseToNoPrint = "select bind, bind_table, bind_column from report_bind " & _
                              "where bind_table not in ('report_admin','employee','notes')"

        ' The report id is tested before the note type, so ids 500, 600 and 700 always get their
        ' fixed table lists, even for a misc note. For example, _rptId 600 keeps only
        ' medicalhistory, patient and medical_history_custom rows. Other ids fall through to the
        ' note-type and id 12 filters.
        If _rptId = 500 Then
            ' for the accident report....
            _sqlPhraseToNoPrint &= " and bind_table in ('accident','patient','cases')"
        ElseIf (_rptId = 600) Then ' for patient medical history...
            _sqlPhraseToNoPrint &= " and bind_table in ('medicalhistory','patient', 'medical_history_custom')"
        ElseIf (_rptId = 700) Then ' for physical exam 
            _sqlPhraseToNoPrint &= " and bind_table in ('phys_exam_xray','patient')"
        Else
            If _noteType = 2 Then ' if notetype is misc note...
                ' Misc notes also drop the sex, race and calc_age columns.
                _sqlPhraseToNoPrint &= " and bind_table in ('patient_misc_notes','patient','cases','offices','providers') and " & _
                                        "bind_column not in ('sex','race','calc_age')"
            Else
                ' else filter out all the irrelevent binds
                If _rptId = 12 Then ' bind for empty template can not be loaded using this 
                    ' Id 12 leaves out a longer list of exam tables than other reports, plus the
                    ' same three demographic columns.
                    _sqlPhraseToNoPrint &= " and bind_table not in ('accident','phys_exam_xray','patient_misc_notes','phys_exam_diagnostic_requests','phys_exam_ortho_ii'," & _
                    "'phy_exam_vital_men_post','phy_exam_neuro','phy_exam_ortho','phys_exam_foot','phy_exam_rom','phys_exam_systems_review','phys_exam_dynamic_combos','phys_exam_add_notes')" & _
                    " and bind_column not in ('sex','race','calc_age')"
                Else
                    _sqlPhraseToNoPrint &= " and bind_table not in ('accident','phys_exam_xray','patient_misc_notes')"
                End If
            End If
        End If


        Try
            _sqlCmd = New SqlCommand(_sqlPhraseToNoPrint, gDBConnection4)

            _rdr = _sqlCmd.ExecuteReader

            ' clear the table before using it.
            HashTbl.Clear()

            Do While _rdr.Read
                _key = _rdr("bind").ToString.Trim
                ' Drops the first two and last two characters of the trimmed bind. A 20-character
                ' bind gives a 16-character key starting at index 2. A bind shorter than 4
                ' characters makes Substring throw, which ends the load in the Catch.
                _key = _key.Substring(2, _key.Length - 4)

                ' check if the current key is already there or not.
                If HashTbl.ContainsKey(_key) Then
                    Debug.WriteLine("Already available ..!! " + _rdr("bind"))
                    Continue Do
                End If

                With HashTbl
                    ' This key is set to "Y" without a lookup for misc notes or when
                    ' gHideSOAPOpeningSentance is set; otherwise it is resolved like any other
                    ' bind.
                    If (_noteType = 2) And _key = "cases.hide_soap_opening_sentence" Then
                        .Add(_key, "Y")
                    ElseIf (gHideSOAPOpeningSentance = True) And _key = "cases.hide_soap_opening_sentence" Then
                        .Add(_key, "Y")
                    Else
                        ' Each other key gets the value resturnResult produces from the row's
                        ' table, column and raw bind for this patient and visit.
                        .Add(_key, resturnResult(_rdr("bind_table"),
                                               _rdr("bind_column"),
                                               _rdr("bind"),
                                               patientId, visitId))
                    End If

                    Debug.WriteLine("Binds =>  " & _key & " " & Now.ToLongTimeString)
                End With
            Loop
            bReturn = True
        Catch ex As Exception
            ' Shows the key being processed and, when the reader exists, the current bind; the
            ' method then returns False.
            Debug.WriteLine("loadHashTable => Exception ..!!!! " & ex.Message)
            MessageBox.Show(ex.ToString)
            MessageBox.Show(_key)
            If _rdr IsNot Nothing Then MessageBox.Show(_rdr("bind"))
        Finally
            ' Runs whether or not loading failed, so the reader is closed before
            ' LoadChangedItemsForSOAP runs.
            If _rdr IsNot Nothing Then _rdr.Close()
            If _sqlCmd IsNot Nothing Then _sqlCmd.Dispose()
        End Try

        ' For non-misc notes with exam findings on SOAP enabled, LoadChangedItemsForSOAP adds to
        ' the same table. This happens even when the load above failed.
        If (bPrintExamFindingsOnSOAP) And _noteType <> 2 Then
            LoadChangedItemsForSOAP(HashTbl, visitId)
        End If

        Return bReturn

    End Function

End Class
