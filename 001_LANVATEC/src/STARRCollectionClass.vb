Imports System.IO
Imports System.Xml
''' <summary>
''' Stages five pipe-delimited files in SQLite, checks fields and links between the files, then
''' writes each student as schema-checked XML. Valid students and rejected students go to separate
''' files.
''' </summary>
Public Class STARRCollectionClass

#Region "Properties"
    ''' <summary>
    ''' The same string opens a new SQLite connection in every step and in every per-row lookup, so
    ''' it is used many times per run. The database must already hold the tables StudentFile,
    ''' AwardFile, SessionFile, ProgramFile and CourseFile with the columns named in the INSERT and
    ''' SELECT statements below, because this class only deletes from, inserts into and reads those
    ''' tables.
    ''' </summary>
    Public Property ConnectionString As String = ""
    ''' <summary>
    ''' Each flat-file path is checked with File.Exists in CheckFiles, counted in GetFileLineCounts,
    ''' and then read line by line by its own load method, so it must name a readable file before
    ''' Process reaches step 3.
    ''' </summary>
    Public Property StudentFile As String = ""
    Public Property AwardFile As String = ""
    Public Property SessionFile As String = ""
    Public Property ProgramFile As String = ""
    Public Property CourseFile As String = ""
    ''' <summary>
    ''' XmlFileName is used as given when OutputFileSplit is False; with splitting it is only the
    ''' base from which LoadObject derives numbered names. XmlErrorFileName receives every rejected
    ''' student in one file that is never split, and it is created only when at least one student
    ''' fails validation.
    ''' </summary>
    Public Property XmlFileName As String = ""
    Public Property XmlErrorFileName As String = ""
    ''' <summary>
    ''' Only the first character is used when a line is split.
    ''' </summary>
    Public Property Delimiter As String = "|"
    ''' <summary>
    ''' This separates the values inside PreviousLastName, DegreeCIPCode and CourseCreditBasis, both
    ''' when the load methods check each value and when the LoadObject methods turn the stored text
    ''' into lists. SpecialPopulations does not use it; that field is split on ";" instead.
    ''' </summary>
    Public Property InFieldDelimiter As String = ","
    ''' <summary>
    ''' MainSetup replaces this object on each run with one that holds only the SubmittingEntity,
    ''' and LoadObjectStudent then swaps in a new Student for each student. GetXML, GetXMLOpen,
    ''' GetXMLClose, ValidateStudent and ValidationEventHandler all read it, so none of them can
    ''' work before MainSetup has run.
    ''' </summary>
    Public Property STARR As STARRClass = Nothing
    ''' <summary>
    ''' Every step appends its messages in the order they are found. Per-step counts are taken by
    ''' subtracting _StartErrorCount from the list's Count, so during a run entries must only ever
    ''' be added, never removed.
    ''' </summary>
    Public ReadOnly Property Errors As New List(Of String)
    ''' <summary>
    ''' This reads the backing field of Errors, so it always equals the number of messages in that
    ''' list.
    ''' </summary>
    Public ReadOnly Property ErrorCount As Integer
        Get
            Return _Errors.Count
        End Get
    End Property
    ''' <summary>
    ''' The code is held privately, checked once in MainSetup and passed to a new
    ''' SubmittingEntityClass there. It is not read again during the run.
    ''' </summary>
    Private _SubmittingEntityCode As String = ""
    ''' <summary>
    ''' CheckFiles tests this value with File.Exists, so it must be a path to a file on disk even
    ''' though XmlSchemaSet.Add in ValidateStudent would also accept other locations. The schema is
    ''' loaded again from this path for every student.
    ''' </summary>
    Public Property SchemaUri As String = ""
    ''' <summary>
    ''' These five counts are the line totals set by GetFileLineCounts. They serve only as the total
    ''' in Progress events and in the test that forces a report on a file's last line.
    ''' </summary>
    Private _StudentCount As Integer = 0
    Private _AwardCount As Integer = 0
    Private _SessionCount As Integer = 0
    Private _ProgramCount As Integer = 0
    Private _CourseCount As Integer = 0
    ''' <summary>
    ''' Every step in Process and LoadFiles and every long loop checks this flag, so setting it to
    ''' True stops work at the next line or row. Rows already read stay committed, the remaining
    ''' steps are skipped, and Process ends with the cancellation message.
    ''' </summary>
    Public Property Cancel As Boolean = False
    ''' <summary>
    ''' All load, check and output steps share this field, and each resets it at its start to
    ''' measure only its own errors.
    ''' </summary>
    Private _StartErrorCount As Integer = 0
    ''' <summary>
    ''' Each per-file total is set at the end of its load method from the difference against
    ''' _StartErrorCount. CheckForStudentChildren and CheckForSessionChildren later add their
    ''' missing-child errors to the Student and Session totals.
    ''' </summary>
    Private _StudentErrors As Integer = 0
    Private _AwardErrors As Integer = 0
    Private _SessionErrors As Integer = 0
    Private _ProgramErrors As Integer = 0
    Private _CourseErrors As Integer = 0
    ''' <summary>
    ''' This is set only at the end of LoadObject, to the number of messages added while students
    ''' were validated and written.
    ''' </summary>
    Private _ValidationErrors As Integer = 0
    ''' <summary>
    ''' When False, all valid students go to XmlFileName. When True, LoadObject writes numbered
    ''' files built from XmlFileName and starts a new one after StudentsPerFile students have been
    ''' read.
    ''' </summary>
    Public Property OutputFileSplit As Boolean = False
    ''' <summary>
    ''' This is used only when OutputFileSplit is True.
    ''' </summary>
    Public Property StudentsPerFile As Integer = 5000
    ''' <summary>
    ''' The progress checks use Mod, so this value and the one below must not be zero.
    ''' </summary>
    Public Property FileLoadDisplayFrequency As Integer = 100
    ''' <summary>
    ''' LoadObject raises Progress each time its student count is a multiple of this value, for
    ''' example at 10, 20 and 30 with the default, and once more with the full total after its loop.
    ''' </summary>
    Public Property XMLLoadDisplayFrequency As Integer = 10
    ''' <summary>
    ''' ValidationEventHandler sets this flag and ValidateStudent clears and reads it, so it
    ''' describes only the student validated most recently.
    ''' </summary>
    Private _XMLValidationError As Boolean = False
    ''' <summary>
    ''' This is the number of lines read between commits when a flat file is staged.
    ''' </summary>
    Private TRANS_SIZE As Integer = 1000
#End Region
    ''' <summary>
    ''' The constructor only stores its arguments and checks none of them. File paths are checked by
    ''' CheckFiles and the submitting entity code by MainSetup, both during Process.
    ''' </summary>
    Sub New(ConnectionString As String, SubmittingEntityCode As String, StudentFile As String,
            AwardFile As String, SessionFile As String, ProgramFile As String, CourseFile As String,
            XmlFileName As String, SchemaUri As String, XmlErrorFileName As String)
        Me.ConnectionString = ConnectionString
        _SubmittingEntityCode = SubmittingEntityCode
        Me.StudentFile = StudentFile
        Me.AwardFile = AwardFile
        Me.SessionFile = SessionFile
        Me.ProgramFile = ProgramFile
        Me.CourseFile = CourseFile
        Me.XmlFileName = XmlFileName
        Me.SchemaUri = SchemaUri
        Me.XmlErrorFileName = XmlErrorFileName
    End Sub

#Region "Events"
    ''' <summary>
    ''' Events are raised with RaiseEvent, so every handler runs on the thread that called Process,
    ''' and the step waits until the handler returns before it continues.
    ''' </summary>
    Public Event StatusMessage(msg As String)
    Public Event FileCounts(StudentCount As Integer, AwardCount As Integer, SessionCount As Integer, ProgramCount As Integer, CourseCount As Integer)
    Public Event TotalErrorCount(Errors As Integer)
    ''' <summary>
    ''' FileName is a label such as "Student" or "Validation", not a path. FileErrors is the running
    ''' count for that step, or for the whole file in the child checks, and TotalErrors is the size
    ''' of the whole Errors list.
    ''' </summary>
    Public Event FileErrorCount(FileName As String, FileErrors As Integer, TotalErrors As Integer)
    ''' <summary>
    ''' TotalCount is a line count from GetFileLineCounts, not the number of rows saved. The child
    ''' checks and validation count stored rows, so their CurrentCount can end below the total when
    ''' lines were rejected; LoadObject still ends with one report of the full total.
    ''' </summary>
    Public Event Progress(FileName As String, CurrentCount As Integer, TotalCount As Integer)
    ''' <summary>
    ''' The Catch blocks in Process, LoadFiles, LoadObject, ClearDataTables and the five load
    ''' methods raise this event and return False instead of rethrowing. GetXML raises it and
    ''' returns the bare wrapper, so callers learn of those exceptions only through this event.
    ''' </summary>
    Public Event SystemError(ex As Exception, msg As String)
#End Region

#Region "Methods"

    ''' <summary>
    ''' This runs every step in order: check files, set up the object, load and cross-check, then
    ''' build the XML. It returns False only when an exception reaches this method. Missing files
    ''' and data errors are reported through Errors and StatusMessage and still return True.
    ''' </summary>
    Public Function Process() As Boolean
        ' isOK becomes False only in the Catch below. Missing files, field errors and schema
        ' errors all leave it True.
        Dim isOK As Boolean = True

        Try
            RaiseEvent StatusMessage("Step 1 of 10: Initializing data structures...")

            ' CheckFiles must run first, because it fills the line counts used as progress totals.
            ' MainSetup must run before LoadObject, because LoadObject fills STARR.
            If CheckFiles() Then
                MainSetup()
                ' And evaluates both sides. LoadFiles returns False only when an exception escapes
                ' a load step, so field and link errors alone never stop the XML from being built.
                If LoadFiles() And Not Cancel Then
                    ' The result of LoadObject is not checked. An exception inside it is reported
                    ' through SystemError, and the completion message below is still raised unless
                    ' Cancel is set.
                    LoadObject()
                    If Not Cancel Then
                        ' IIf evaluates both of its branches and returns Object, so each result is
                        ' turned into text with ToString. The count covers the whole Errors list,
                        ' so field and link errors from loading are counted along with schema
                        ' errors: 0 gives "no validation errors", 1 gives "1 validation error" and
                        ' 4 gives "4 validation errors".
                        RaiseEvent StatusMessage("XML file creation is complete with " & IIf(_Errors.Count = 0, "no", _Errors.Count.ToString).ToString & " validation error" & IIf(_Errors.Count = 1, "", "s").ToString & ".")
                    End If
                Else
                    If Not Cancel Then
                        ' This branch runs when LoadFiles returned False, which happens only after
                        ' an exception in a load step or child check. The count in the message
                        ' still covers every message in Errors, not just the fatal ones.
                        RaiseEvent StatusMessage("File loading is complete with " & IIf(_Errors.Count = 0, "no", _Errors.Count.ToString).ToString & " fatal loading error" & IIf(_Errors.Count = 1, "", "s").ToString & ". XML file not created.")
                    End If
                End If
            Else
                If Not Cancel Then
                    ' CheckFiles adds one message per missing file, schema included. On a new
                    ' instance, one missing file gives "flat file." and two give "flat files.".
                    RaiseEvent StatusMessage("Process was aborted due to missing flat file" & IIf(_Errors.Count = 1, "", "s").ToString & ".")
                End If
            End If

            If Cancel Then
                RaiseEvent StatusMessage("Operation canceled by user.")
            End If

        Catch ex As Exception
            ' This catches exceptions that CheckFiles and MainSetup do not handle themselves, such
            ' as a file that exists but cannot be opened while its lines are counted.
            RaiseEvent SystemError(ex, "Function: Process")
            isOK = False
        End Try

        Return isOK
    End Function

    ''' <summary>
    ''' Student is loaded first because the Award, Session and Program parent lookups query
    ''' StudentFile. Session is loaded before Program for CheckForSessionParent. Both child checks
    ''' need every table loaded. A failed step does not skip later ones; only Cancel does.
    ''' </summary>
    Public Function LoadFiles() As Boolean
        Dim isOK As Boolean = True

        Try

            RaiseEvent StatusMessage("Step 2 of 10: Clearing data tables...")
            ' Rows from an earlier run would otherwise satisfy parent and child lookups and be
            ' emitted again. The result of this call is not checked.
            ClearDataTables()

            If Not Cancel Then
                RaiseEvent StatusMessage("Step 3 of 10: Loading and validating Student file...")
                ' LoadStudentFile returns False only when an exception ends it. isOK then stays
                ' False while the remaining files are still loaded, so their errors are reported
                ' in the same run.
                If Not LoadStudentFile() Then
                    isOK = False
                End If
            End If

            If Not Cancel Then
                RaiseEvent StatusMessage("Step 4 of 10: Loading and validating Award file...")
                If Not LoadAwardFile() Then
                    isOK = False
                End If
            End If

            If Not Cancel Then
                RaiseEvent StatusMessage("Step 5 of 10: Loading and validating Session file...")
                If Not LoadSessionFile() Then
                    isOK = False
                End If
            End If

            If Not Cancel Then
                RaiseEvent StatusMessage("Step 6 of 10: Loading and validating Program file...")
                If Not LoadProgramFile() Then
                    isOK = False
                End If
            End If

            If Not Cancel Then
                RaiseEvent StatusMessage("Step 7 of 10: Loading and validating Course file...")
                If Not LoadCourseFile() Then
                    isOK = False
                End If
            End If
            If Not Cancel Then
                RaiseEvent StatusMessage("Step 8 of 10: Checking for related Student/Session records...")
                ' The child checks have no Try of their own. A database error here reaches the
                ' Catch below and makes LoadFiles return False, which keeps Process from building
                ' the XML.
                CheckForStudentChildren()
            End If
            If Not Cancel Then
                RaiseEvent StatusMessage("Step 9 of 10: Checking for related Session/Course records...")
                CheckForSessionChildren()
            End If
        Catch ex As Exception
            RaiseEvent SystemError(ex, "Function: LoadFiles")
            isOK = False
        End Try


        Return isOK
    End Function

    ''' <summary>
    ''' Every StudentFile row is read in line order and rebuilt into STARR with LoadObjectStudent,
    ''' then serialized through GetXML and checked with ValidateStudent. Its Student element is
    ''' appended to either the valid file or the error file. The result is False only when an
    ''' exception reaches the Catch.
    ''' </summary>
    Public Function LoadObject() As Boolean
        Dim isOK As Boolean = True
        ' cnt counts students read, fileCnt counts students read since the current split file was
        ' closed, and fileNo is the number of the last split file opened. All three appear in the
        ' SystemError message.
        Dim cnt As Integer = 0
        Dim fileNo As Integer = 0
        Dim fileCnt As Integer = 0
        Dim outFile As String = ""
        Dim outFileTemplate As String = ""
        Dim sw As StreamWriter = Nothing
        Dim swErr As StreamWriter = Nothing

        Try
            RaiseEvent StatusMessage("Step 10 of 10: Constructing and validating XML...")
            Dim x As Integer = XmlFileName.LastIndexOf(".")
            If x >= 0 Then
                ' The last dot in the whole path is used, and "?" is later replaced by the file
                ' number. For example, "starr.xml" becomes "starr-?.xml", and file 2 is
                ' "starr-2.xml". A name with no dot gets "-?" appended.
                outFileTemplate = XmlFileName.Substring(0, x) & "-?." & XmlFileName.Substring(x + 1)
            Else
                outFileTemplate = XmlFileName & "-?"
            End If

            ' This reset makes _ValidationErrors count only schema errors found while writing XML.
            _StartErrorCount = _Errors.Count
            ' This reader stays open for the whole loop while LoadObjectStudent and the lookups it
            ' calls open their own connections to read the same tables.
            Using cn As New Data.SQLite.SQLiteConnection(ConnectionString)
                cn.Open()
                Dim s As String = "SELECT LocalStudentId FROM StudentFile ORDER BY StudentFile_LineNo"
                Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
                    Using dr As Data.SQLite.SQLiteDataReader = cmd.ExecuteReader
                        ' Cancel is checked once per student. Rows are read in StudentFile line
                        ' order, so output keeps the input file's order.
                        Do While dr.Read And Not Cancel
                            cnt = cnt + 1
                            fileCnt = fileCnt + 1
                            ' Unlike the file loaders there is no last-row test here; the report
                            ' after the loop supplies the final total.
                            If cnt Mod XMLLoadDisplayFrequency = 0 Then
                                RaiseEvent Progress("Validation", cnt, _StudentCount)
                            End If
                            ' The id is read back from StudentFile itself, so LoadObjectStudent
                            ' finds a row for it.
                            LoadObjectStudent(dr("LocalStudentId").ToString)
                            ' A new document for each student keeps memory flat no matter how many
                            ' students are written.
                            Dim doc As New XmlDocument
                            ' With HeadOnly False, STARR.GetXML builds the full content, including
                            ' the current Student, inside a new STARRCollection element. The
                            ' element is created by doc but never appended to it.
                            Dim el As XmlElement = GetXML(doc, False)
                            ' ValidateStudent records schema problems in Errors itself, so this
                            ' branch only decides which file receives the student.
                            If ValidateStudent(el) Then
                                ' The output file is opened on the first valid student, and with
                                ' splitting on the first valid student after a file is closed. No
                                ' valid students means no output file is created at all.
                                If sw Is Nothing Then
                                    If OutputFileSplit Then
                                        fileNo += 1
                                        outFile = outFileTemplate.Replace("?", fileNo.ToString)
                                    Else
                                        ' Without splitting there is one file with exactly the
                                        ' name XmlFileName, and sw stays open until after the
                                        ' loop.
                                        outFile = XmlFileName
                                    End If
                                    ' A StreamWriter opened on a path creates the file or
                                    ' overwrites an existing one, so output left at the same name
                                    ' by an earlier run is replaced once the first valid student
                                    ' is reached.
                                    sw = New StreamWriter(outFile)
                                    sw.Write(GetXMLOpen)
                                End If
                                ' Only the Student element is written, not the STARRCollection
                                ' wrapper built around it. The shared header and tail come from
                                ' GetXMLOpen and GetXMLClose, so many students share one header
                                ' per file.
                                sw.Write(el.SelectSingleNode("descendant::Student").OuterXml)
                                ' fileCnt counts every student read since the last split file was
                                ' closed, rejected ones included, and the file is ended only here
                                ' on a valid student, so it is ended on the first valid student
                                ' once fileCnt has reached StudentsPerFile. When every student is
                                ' valid and StudentsPerFile is 5000, 12000 students give -1 (5000),
                                ' -2 (5000) and -3 (2000).
                                If OutputFileSplit And fileCnt >= StudentsPerFile Then
                                    ' Writing the tail and clearing sw makes the next valid
                                    ' student open file fileNo + 1, with a fresh header from
                                    ' GetXMLOpen.
                                    sw.Write(GetXMLClose)
                                    sw.Close()
                                    sw = Nothing
                                    fileCnt = 0
                                End If
                            Else
                                ' The error file is opened on the first rejected student and is
                                ' never split, whatever OutputFileSplit says. When no student is
                                ' rejected it is not created, and a file left at that path by an
                                ' earlier run stays as it was.
                                If swErr Is Nothing Then
                                    swErr = New StreamWriter(XmlErrorFileName)
                                    swErr.Write(GetXMLOpen)
                                End If
                                ' The rejected Student element is written whole, under the same
                                ' header and tail as valid students, so the error file has the
                                ' same shape as the output file.
                                swErr.Write(el.SelectSingleNode("descendant::Student").OuterXml)
                            End If

                        Loop
                        ' This final report shows the full count even when the loop stopped early
                        ' through Cancel.
                        RaiseEvent Progress("Validation", _StudentCount, _StudentCount)
                    End Using
                End Using
            End Using
            ' The closing tail must be written before Close, or the file lacks its end tags and is
            ' not well-formed XML.
            If Not sw Is Nothing Then
                sw.Write(GetXMLClose)
                sw.Close()
            End If

            If Not swErr Is Nothing Then
                swErr.Write(GetXMLClose)
                swErr.Close()
            End If

            ' The difference counts every message added since the reset above, both from the
            ' validation handler and from ValidateStudent's Catch.
            _ValidationErrors = _Errors.Count - _StartErrorCount

        Catch ex As Exception
            ' The counters locate the student being handled when the exception occurred; cnt is
            ' its 1-based position in StudentFile line order.
            RaiseEvent SystemError(ex, "Function: LoadObject, cnt: " & cnt.ToString & ", fileNo: " & fileNo.ToString & ", fileCnt: " & fileCnt.ToString & ", outFile: " & outFile & ", outFileTemplate: " & outFileTemplate)
            isOK = False
        Finally
            ' This closes both writers when an exception ends the loop early. After the normal
            ' Close above, a second Close on the same writer has no effect.
            If Not sw Is Nothing Then
                sw.Close()
            End If
            If Not swErr Is Nothing Then
                swErr.Close()
            End If
        End Try

        Return isOK
    End Function

    ''' <summary>
    ''' The result is an unattached STARRCollection element owned by doc. Callers use its OuterXml
    ''' or search inside it, so doc needs no root. HeadOnly is passed unchanged to STARR.GetXML,
    ''' which decides how much content to build.
    ''' </summary>
    Public Function GetXML(doc As XmlDocument, Optional HeadOnly As Boolean = False) As XmlElement
        Dim el As XmlElement = Nothing

        Try
            ' STARR must already be set by MainSetup. If building fails after the wrapper is
            ' created, the bare wrapper is returned, and the failure goes to SystemError instead
            ' of being thrown.
            el = doc.CreateElement("STARRCollection")
            el.AppendChild(STARR.GetXML(doc, HeadOnly))
        Catch ex As Exception
            RaiseEvent SystemError(ex, "Function: GetXML, HeadOnly: " & IIf(HeadOnly, "True", "False").ToString)
        End Try

        Return el
    End Function

#End Region

#Region "Supporting Methods"

    ''' <summary>
    ''' Every file is checked so all missing files are reported in one pass. Line counts are taken
    ''' only when all of them exist, because counting opens each file.
    ''' </summary>
    Private Function CheckFiles() As Boolean
        Dim isOK As Boolean = True

        ' Each missing file adds its own message and raises its own TotalErrorCount event, and the
        ' checks do not stop at the first failure.
        If Not File.Exists(StudentFile) Then
            _Errors.Add("Can't find the specified Student file")
            RaiseEvent TotalErrorCount(ErrorCount)
            isOK = False
        End If

        If Not File.Exists(AwardFile) Then
            _Errors.Add("Can't find the specified Award file")
            RaiseEvent TotalErrorCount(ErrorCount)
            isOK = False
        End If

        If Not File.Exists(SessionFile) Then
            _Errors.Add("Can't find the specified Session file")
            RaiseEvent TotalErrorCount(ErrorCount)
            isOK = False
        End If

        If Not File.Exists(ProgramFile) Then
            _Errors.Add("Can't find the specified Program file")
            RaiseEvent TotalErrorCount(ErrorCount)
            isOK = False
        End If

        If Not File.Exists(CourseFile) Then
            _Errors.Add("Can't find the specified Course file")
            RaiseEvent TotalErrorCount(ErrorCount)
            isOK = False
        End If

        ' File.Exists returns False for a web address, so only a schema file on disk passes this
        ' check.
        If Not File.Exists(SchemaUri) Then
            _Errors.Add("Can't find the specified Schema file")
            RaiseEvent TotalErrorCount(ErrorCount)
            isOK = False
        End If

        ' Its result is not used; a file that cannot be opened here throws to Process instead.
        If isOK Then
            GetFileLineCounts()
        End If

        Return isOK
    End Function

#Region "Save Methods"

    ''' <summary>
    ''' Each call builds a new header-only document from STARR. LoadObject calls it once for every
    ''' file it opens, so each output and error file starts with the header of the same
    ''' SubmittingEntity.
    ''' </summary>
    Public Function GetXMLOpen() As String
        Dim doc As New XmlDocument
        Dim s As String = GetXML(doc, True).OuterXml
        ' The open part is everything before the literal "</STARR>" end tag of a header-only
        ' document. For example,
        ' "<STARRCollection><STARR><SubmittingEntity>…</SubmittingEntity></STARR></STARRCollection>"
        ' gives "<STARRCollection><STARR><SubmittingEntity>…</SubmittingEntity>". Student elements
        ' written after it become children of STARR. The header output must end STARR with an
        ' explicit end tag; if the tag is missing, IndexOf returns -1 and Substring throws.
        s = s.Substring(0, s.IndexOf("</STARR>"))
        Return s
    End Function

    ''' <summary>
    ''' Like GetXMLOpen, this rebuilds the header-only document on every call. The two are called in
    ''' pairs for every file LoadObject writes, the error file included.
    ''' </summary>
    Public Function GetXMLClose() As String
        Dim doc As New XmlDocument
        Dim s As String = GetXML(doc, True).OuterXml
        ' This is the other half of the same split and gives "</STARR></STARRCollection>" for the
        ' example above. Open and close must come from the same header output, or the written file
        ' will not nest correctly.
        Return s.Substring(s.IndexOf("</STARR>"))
    End Function

#End Region

#Region "Load File Methods"

    ''' <summary>
    ''' A new STARR object is created on each run, so nothing from a previous Process call carries
    ''' over.
    ''' </summary>
    Private Function MainSetup() As Boolean
        ' MainSetup always returns True. A bad SubmittingEntityCode only adds messages to Errors,
        ' and the run continues with the same code placed in the header of every output file.
        Dim isOK As Boolean = True

        ' Validate Submitting Entity Code
        _Errors.AddRange(STARRTools.ValidateField("SubmittingEntityCode", _SubmittingEntityCode, True, "", 0, False, False, 5, 5))
        ' This is raised even when ValidateField added nothing, so the caller sees the current
        ' total before loading starts.
        RaiseEvent TotalErrorCount(ErrorCount)

        ' Build the STARR object
        STARR = New STARRClass
        STARR.SubmittingEntity = New SubmittingEntityClass(_SubmittingEntityCode)

        Return isOK
    End Function

    ''' <summary>
    ''' Each DELETE runs as its own statement with no enclosing transaction. A failure part way
    ''' leaves the earlier tables emptied and the later ones untouched, and the Catch reports it and
    ''' returns False.
    ''' </summary>
    Private Function ClearDataTables() As Boolean
        Dim isOK As Boolean = True

        Try
            Using cn As New Data.SQLite.SQLiteConnection(ConnectionString)
                cn.Open()
                Dim s As String = "DELETE FROM StudentFile"
                Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
                    cmd.ExecuteNonQuery()
                End Using
                s = "DELETE FROM AwardFile"
                Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
                    cmd.ExecuteNonQuery()
                End Using
                s = "DELETE FROM SessionFile"
                Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
                    cmd.ExecuteNonQuery()
                End Using
                s = "DELETE FROM ProgramFile"
                Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
                    cmd.ExecuteNonQuery()
                End Using
                s = "DELETE FROM CourseFile"
                Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            RaiseEvent SystemError(ex, "Function: ClearDataTables")
            isOK = False
        End Try

        Return isOK
    End Function

    ''' <summary>
    ''' The five counts are taken in a fixed order and raised together in one FileCounts event,
    ''' before any file is loaded.
    ''' </summary>
    Private Function GetFileLineCounts() As Boolean
        Dim isOK As Boolean = True

        _StudentCount = GetFileLineCount(StudentFile)
        _AwardCount = GetFileLineCount(AwardFile)
        _SessionCount = GetFileLineCount(SessionFile)
        _ProgramCount = GetFileLineCount(ProgramFile)
        _CourseCount = GetFileLineCount(CourseFile)

        RaiseEvent FileCounts(_StudentCount, _AwardCount, _SessionCount, _ProgramCount, _CourseCount)

        Return isOK
    End Function

    ''' <summary>
    ''' Every line is counted, blank ones included, and an empty file counts as 0. The count is only
    ''' a progress total and is never compared with rows saved.
    ''' </summary>
    Private Function GetFileLineCount(fileName As String) As Integer
        ' ReadLine ends a line at a carriage return, a line feed or both together, and counts a
        ' final line that has no line end. Both "a", line feed, "b" and the same text with a
        ' second line feed at the very end give 2.
        Dim cnt As Integer = 0
        Using sr As New StreamReader(fileName)
            Do While sr.ReadLine IsNot Nothing
                cnt = cnt + 1
            Loop
        End Using
        Return cnt
    End Function

    ''' <summary>
    ''' Each StudentFile line is split on Delimiter, trimmed and checked for field count, then its
    ''' field checks run and the row is saved, with commits in batches. The result is False only
    ''' when an exception ends the method.
    ''' </summary>
    Private Function LoadStudentFile() As Boolean
        Dim isOK As Boolean = True
        Dim s As String = ""
        Dim lineNo As Integer = 0
        Dim studentInfo() As String = {}
        Dim inFieldValues() As String = {}
        Dim sr As StreamReader = Nothing
        Dim transCount As Integer = 0
        Dim trans As Data.SQLite.SQLiteTransaction = Nothing

        Try
            Using cn As New Data.SQLite.SQLiteConnection(ConnectionString)
                cn.Open()
                ' SQLite keeps a single transaction per connection, so the inserts SaveStudent
                ' makes through cn join this transaction even though their commands are never
                ' given trans.
                trans = cn.BeginTransaction

                _StartErrorCount = _Errors.Count

                ' StreamReader detects a byte order mark if present and otherwise reads the file
                ' as UTF-8.
                sr = New StreamReader(StudentFile)

                Do While Not Cancel
                    transCount = transCount + 1
                    s = sr.ReadLine
                    If s Is Nothing Then
                        Exit Do
                    End If
                    ' lineNo counts every line read, rejected ones included, so it matches the
                    ' line number in the file; SaveStudent stores it for ordering and messages.
                    lineNo = lineNo + 1

                    ' Delimiter is a String passed where a Char is expected, so only its first
                    ' character splits the line. No quoting is recognised, so a value that
                    ' contains the delimiter shifts every later field and fails the field-count
                    ' check.
                    studentInfo = s.Split(Delimiter)

                    ' Remove leading and trailing spaces from values
                    For i As Integer = studentInfo.GetLowerBound(0) To studentInfo.GetUpperBound(0)
                        ' Values are trimmed before they are checked and stored, so lookups
                        ' between files compare trimmed keys.
                        studentInfo(i) = studentInfo(i).Trim
                    Next

                    ' A line with the wrong number of fields produces one error and is not saved.
                    ' That keeps it out of the XML and out of every parent and child lookup. A
                    ' trailing delimiter adds one empty field, and a blank line gives a single
                    ' field.
                    If studentInfo.Length = STARRTools.StudentFileColCount Then
                        ' The second test reports the last line when the total is not a multiple
                        ' of the frequency: 250 lines at 100 report 100, 200 and 250.
                        If lineNo Mod FileLoadDisplayFrequency = 0 Or lineNo >= _StudentCount Then
                            RaiseEvent Progress("Student", lineNo, _StudentCount)
                        End If

                        ' Validate fields
                        _Errors.AddRange(STARRTools.ValidateField("LocalStudentId", studentInfo(0), True, "Student", lineNo, False, False, 20))
                        _Errors.AddRange(STARRTools.ValidateField("UIC", studentInfo(1), True, "Student", lineNo, False, False, 10, 10))
                        _Errors.AddRange(STARRTools.ValidateField("LastName", studentInfo(2), True, "Student", lineNo, False, False, 50))
                        _Errors.AddRange(STARRTools.ValidateField("FirstName", studentInfo(3), True, "Student", lineNo, False, False, 50))
                        _Errors.AddRange(STARRTools.ValidateField("MiddleName", studentInfo(4), False, "Student", lineNo, False, False, 50))
                        _Errors.AddRange(STARRTools.ValidateField("StudentSuffix", studentInfo(5), False, "Student", lineNo, False, False, 10))
                        _Errors.AddRange(STARRTools.ValidateField("DateOfBirth", studentInfo(6), True, "Student", lineNo, False, True))
                        _Errors.AddRange(STARRTools.ValidateField("MultipleBirthOrder", studentInfo(7), False, "Student", lineNo, True, False, 0, 0, 9))
                        _Errors.AddRange(STARRTools.ValidateField("Gender", studentInfo(8), True, "Student", lineNo, False, False, 0, 0, 0, STARRTools.GenderEnum))
                        ' Each previous last name needs its own validation, with the same error description
                        If studentInfo(9).Length > 0 Then
                            inFieldValues = studentInfo(9).Split(InFieldDelimiter)
                            For Each f As String In inFieldValues
                                _Errors.AddRange(STARRTools.ValidateField("PreviousLastName", f, False, "Student", lineNo, False, False, 50))
                            Next
                        End If
                        _Errors.AddRange(STARRTools.ValidateField("EthnicityCode", studentInfo(10), True, "Student", lineNo, False, False, 0, 0, 0, STARRTools.EthnicityCodeEnum))
                        _Errors.AddRange(STARRTools.ValidateField("RaceCode", studentInfo(11), True, "Student", lineNo, False, False, 0, 0, 0, STARRTools.RaceCodeEnum))
                        _Errors.AddRange(STARRTools.ValidateField("StateProvinceCode", studentInfo(12), False, "Student", lineNo, False, False, 0, 0, 0, STARRTools.StateProvinceCodeEnum))
                        _Errors.AddRange(STARRTools.ValidateField("CTE", studentInfo(13), False, "Student", lineNo, False, False, 0, 0, 0, STARRTools.CTEEnum))
                        _Errors.AddRange(STARRTools.ValidateField("MilitaryStatus", studentInfo(14), False, "Student", lineNo, False, False, 0, 0, 0, STARRTools.MilitaryStatusEnum))
                        _Errors.AddRange(STARRTools.ValidateField("EntryDate", studentInfo(15), True, "Student", lineNo, False, True))
                        _Errors.AddRange(STARRTools.ValidateField("CohortExclusion", studentInfo(16), False, "Student", lineNo, False, False, 0, 0, 0, STARRTools.CohortExclusionEnum))

                        ' The row is saved even when individual field checks fail; only a
                        ' field-count mismatch stops the save. Students with bad values therefore
                        ' still reach the XML step and are caught by schema validation.
                        SaveStudent(cn, lineNo, studentInfo)
                    Else
                        ' No row is saved for this line. Unless the same id is saved from another
                        ' line, every Award, Session and Program line that names it later gets a
                        ' missing-parent error.
                        _Errors.Add("Student File line " & lineNo.ToString & ": Line has " & studentInfo.Length.ToString & " fields (should have " & STARRTools.StudentFileColCount.ToString & ")")
                    End If

                    ' This is raised once per line, even when the line added nothing, with this
                    ' file's running count and the size of the whole list.
                    RaiseEvent FileErrorCount("Student", _Errors.Count - _StartErrorCount, _Errors.Count)
                    ' Inserts are committed every TRANS_SIZE lines instead of one transaction per
                    ' row or per file. transCount also counts lines that were not saved. If an
                    ' exception occurs, disposing the connection rolls back only the open batch;
                    ' batches already committed stay in the table.
                    If transCount >= TRANS_SIZE Then
                        trans.Commit()
                        transCount = 0
                        trans = cn.BeginTransaction
                    End If
                Loop
                ' This commits the last partial batch, and also the rows read so far when the loop
                ' ends through Cancel.
                trans.Commit()
            End Using
        Catch ex As Exception
            RaiseEvent SystemError(ex, "Function: LoadStudentFile")
            isOK = False
        Finally
            ' The reader is opened inside the Try, so Finally closes it whether the loop ends
            ' normally, through Cancel or through an exception. The connection is closed by its
            ' Using.
            If Not sr Is Nothing Then
                sr.Close()
                sr.Dispose()
            End If
        End Try

        ' This is set even after an exception and then counts the messages recorded before it.
        _StudentErrors = _Errors.Count - _StartErrorCount

        Return isOK
    End Function

    ''' <summary>
    ''' Award lines follow the Student pattern with one addition: each line's LocalStudentId is
    ''' looked up in StudentFile before its fields are checked. The row is saved even when that
    ''' lookup fails, but LoadObject reaches awards only through a student id, so an award without a
    ''' student never appears in the XML.
    ''' </summary>
    Private Function LoadAwardFile() As Boolean
        Dim isOK As Boolean = True
        Dim s As String = ""
        Dim lineNo As Integer = 0
        Dim awardInfo() As String = {}
        Dim inFieldValues() As String = {}
        Dim sr As StreamReader = Nothing
        Dim transCount As Integer = 0
        Dim trans As Data.SQLite.SQLiteTransaction = Nothing

        Try
            Using cn As New Data.SQLite.SQLiteConnection(ConnectionString)
                cn.Open()
                trans = cn.BeginTransaction

                _StartErrorCount = _Errors.Count

                sr = New StreamReader(AwardFile)

                Do While Not Cancel
                    transCount = transCount + 1
                    s = sr.ReadLine
                    If s Is Nothing Then
                        Exit Do
                    End If
                    lineNo = lineNo + 1

                    awardInfo = s.Split(Delimiter)

                    ' Remove leading and trailing spaces from values
                    For i As Integer = awardInfo.GetLowerBound(0) To awardInfo.GetUpperBound(0)
                        awardInfo(i) = awardInfo(i).Trim
                    Next

                    If awardInfo.Length = STARRTools.AwardFileColCount Then
                        If lineNo Mod FileLoadDisplayFrequency = 0 Or lineNo >= _AwardCount Then
                            RaiseEvent Progress("Award", lineNo, _AwardCount)
                        End If

                        ' Make sure a Student record exists
                        If Not CheckForStudentParent(awardInfo(0)) Then
                            _Errors.Add("Award File line " & lineNo.ToString & ": Student " & awardInfo(0) & " has no corresponding record in the Student File")
                            RaiseEvent TotalErrorCount(ErrorCount)
                        End If

                        ' Validate fields
                        _Errors.AddRange(STARRTools.ValidateField("LocalStudentId", awardInfo(0), True, "Award", lineNo, False, False, 20))
                        _Errors.AddRange(STARRTools.ValidateField("AcademicAwardLevel", awardInfo(1), True, "Award", lineNo, False, False, 10, 10))
                        _Errors.AddRange(STARRTools.ValidateField("AcademicAwardDate", awardInfo(2), True, "Award", lineNo, False, True))
                        _Errors.AddRange(STARRTools.ValidateField("AcademicAwardTitle", awardInfo(3), True, "Award", lineNo, False, False, 80))
                        ' The field is checked here as a whole and then value by value below, so
                        ' one bad value can be reported by both checks on the same line.
                        _Errors.AddRange(STARRTools.ValidateField("DegreeCIPCode", awardInfo(4), False, "Award", lineNo, False, False, 7))
                        ' Validate each DegreeCIPCode value
                        If awardInfo(4).Length > 0 Then
                            inFieldValues = awardInfo(4).Split(InFieldDelimiter)
                            For Each f As String In inFieldValues
                                _Errors.AddRange(STARRTools.ValidateField("DegreeCIPCode", f, True, "Award", lineNo, False, False, 7))
                            Next
                        End If

                        SaveAward(cn, lineNo, awardInfo)
                    Else
                        _Errors.Add("Award File line " & lineNo.ToString & ": Line has " & awardInfo.Length.ToString & " fields (should have " & STARRTools.AwardFileColCount.ToString & ")")
                        RaiseEvent TotalErrorCount(ErrorCount)
                    End If

                    RaiseEvent FileErrorCount("Award", _Errors.Count - _StartErrorCount, _Errors.Count)
                    If transCount >= TRANS_SIZE Then
                        trans.Commit()
                        transCount = 0
                        trans = cn.BeginTransaction
                    End If
                Loop
                trans.Commit()
            End Using
        Catch ex As Exception
            RaiseEvent SystemError(ex, "Function: LoadAwardFile")
            isOK = False
        Finally
            If Not sr Is Nothing Then
                sr.Close()
                sr.Dispose()
            End If
        End Try

        _AwardErrors = _Errors.Count - _StartErrorCount

        Return isOK
    End Function

    ''' <summary>
    ''' Session lines follow the Award pattern, with the same StudentFile lookup before the field
    ''' checks. A line whose student is missing is still saved and later checked for courses in step
    ''' 9, but it appears in the XML only under a student with that id.
    ''' </summary>
    Private Function LoadSessionFile() As Boolean
        Dim isOK As Boolean = True
        Dim s As String = ""
        Dim lineNo As Integer = 0
        Dim sessionInfo() As String = {}
        Dim sr As StreamReader = Nothing
        Dim transCount As Integer = 0
        Dim trans As Data.SQLite.SQLiteTransaction = Nothing

        Try
            Using cn As New Data.SQLite.SQLiteConnection(ConnectionString)
                cn.Open()
                trans = cn.BeginTransaction

                _StartErrorCount = _Errors.Count

                sr = New StreamReader(SessionFile)

                Do While Not Cancel
                    transCount = transCount + 1
                    s = sr.ReadLine
                    If s Is Nothing Then
                        Exit Do
                    End If
                    lineNo = lineNo + 1

                    sessionInfo = s.Split(Delimiter)

                    ' Remove leading and trailing spaces from values
                    For i As Integer = sessionInfo.GetLowerBound(0) To sessionInfo.GetUpperBound(0)
                        sessionInfo(i) = sessionInfo(i).Trim
                    Next

                    If sessionInfo.Length = STARRTools.SessionFileColCount Then
                        If lineNo Mod FileLoadDisplayFrequency = 0 Or lineNo >= _SessionCount Then
                            RaiseEvent Progress("Session", lineNo, _SessionCount)
                        End If

                        ' Make sure a Student record exists
                        If Not CheckForStudentParent(sessionInfo(0)) Then
                            _Errors.Add("Session File line " & lineNo.ToString & ": Student " & sessionInfo(0) & " has no corresponding record in the Student File")
                            RaiseEvent TotalErrorCount(ErrorCount)
                        End If
                        ' Validate fields
                        _Errors.AddRange(STARRTools.ValidateField("LocalStudentId", sessionInfo(0), True, "Session", lineNo, False, False, 20))
                        _Errors.AddRange(STARRTools.ValidateField("SessionStartDate", sessionInfo(1), True, "Session", lineNo, False, True))
                        _Errors.AddRange(STARRTools.ValidateField("SessionEndDate", sessionInfo(2), True, "Session", lineNo, False, True))
                        _Errors.AddRange(STARRTools.ValidateField("SessionName", sessionInfo(3), True, "Session", lineNo, False, False, 0, 0, 0, STARRTools.SessionNameEnum))
                        _Errors.AddRange(STARRTools.ValidateField("SessionType", sessionInfo(4), True, "Session", lineNo, False, False, 0, 0, 0, STARRTools.SessionTypeEnum))
                        _Errors.AddRange(STARRTools.ValidateField("ResidencyStatusCode", sessionInfo(5), True, "Session", lineNo, False, False, 0, 0, 0, STARRTools.ResidencyStatusCodeEnum))
                        If sessionInfo(6).Length > 0 Then
                            ' SpecialPopulations values are separated by ";", not
                            ' InFieldDelimiter, and each is checked on its own. Eight or more
                            ' values, for example "A;B;C;D;E;F;G;H", add one error for the
                            ' whole field.
                            If sessionInfo(6).Split(";").Length > 7 Then
                                ' This message begins with the student id rather than a "Session
                                ' File line" prefix. It reports the field once, however far the
                                ' count goes past seven.
                                _Errors.Add(sessionInfo(0) & " -The Session element 'SpecialPopulations' is invalid - The value '" & sessionInfo(6) & "' is invalid. Max occurrences of 'SpecialPopulations' elements is 7 - The Enumeration constraint failed.")
                                RaiseEvent TotalErrorCount(ErrorCount)
                            End If
                            ' The per-value checks run even after a count error, so
                            ' "A;B;C;D;E;F;G;H" adds the count message plus whatever each of its
                            ' eight values produces. An empty piece, such as the middle of "A;;B",
                            ' is checked as well.
                            For Each f As String In sessionInfo(6).Split(";")
                                _Errors.AddRange(STARRTools.ValidateField("SpecialPopulations", f, False, "Session", lineNo, False, False, 0, 0, 0, STARRTools.SpecialPopulationsEnum))
                            Next
                        Else
                            ' An empty field is still checked once as a single empty value, so
                            ' ValidateField's rules for empty input apply to it.
                            _Errors.AddRange(STARRTools.ValidateField("SpecialPopulations", sessionInfo(6), False, "Session", lineNo, False, False, 0, 0, 7, STARRTools.SpecialPopulationsEnum))
                        End If
                        _Errors.AddRange(STARRTools.ValidateField("PellGrant", sessionInfo(7), True, "Session", lineNo, False, False, 0, 0, 0, STARRTools.PellGrantEnum))
                        _Errors.AddRange(STARRTools.ValidateField("PrimaryAcademicLevel", sessionInfo(8), False, "Session", lineNo, False, False, 0, 0, 0, STARRTools.PrimaryAcademicLevelEnum))
                        _Errors.AddRange(STARRTools.ValidateField("DegreeOrCertificateSeekingStudent", sessionInfo(9), True, "Session", lineNo, False, False, 0, 0, 0, STARRTools.DegreeOrCertificateSeekingStudentEnum))
                        _Errors.AddRange(STARRTools.ValidateField("StudentLevel", sessionInfo(10), True, "Session", lineNo, False, False, 0, 0, 0, STARRTools.StudentLevelEnum))
                        _Errors.AddRange(STARRTools.ValidateField("EnrollmentInPostsecondaryAwardLevel", sessionInfo(11), False, "Session", lineNo, False, False, 10, 10, 0, STARRTools.EnrollmentInPostsecondaryAwardLevelEnum))
                        _Errors.AddRange(STARRTools.ValidateField("PostsecondaryEnrollmentType", sessionInfo(12), True, "Session", lineNo, False, False, 0, 0, 0, STARRTools.PostsecondaryEnrollmentTypeEnum))
                        _Errors.AddRange(STARRTools.ValidateField("HighSchoolStudent", sessionInfo(13), False, "Session", lineNo, False, False, 0, 0, 0, STARRTools.HighSchoolStudentEnum))
                        _Errors.AddRange(STARRTools.ValidateField("AcademicSessionGradePointAverage", sessionInfo(14), True, "Session", lineNo, True, False))
                        _Errors.AddRange(STARRTools.ValidateField("CumulativeGradePointAverage", sessionInfo(15), True, "Session", lineNo, True, False))

                        SaveSession(cn, lineNo, sessionInfo)
                    Else
                        _Errors.Add("Session File line " & lineNo.ToString & ": line has " & sessionInfo.Length.ToString & " fields (should have " & STARRTools.SessionFileColCount.ToString & ")")
                    End If

                    RaiseEvent FileErrorCount("Session", _Errors.Count - _StartErrorCount, _Errors.Count)
                    If transCount >= TRANS_SIZE Then
                        trans.Commit()
                        transCount = 0
                        trans = cn.BeginTransaction
                    End If
                Loop
                trans.Commit()
            End Using
        Catch ex As Exception
            RaiseEvent SystemError(ex, "Function: LoadSessionFile")
            isOK = False
        Finally
            If Not sr Is Nothing Then
                sr.Close()
                sr.Dispose()
            End If
        End Try

        _SessionErrors = _Errors.Count - _StartErrorCount

        Return isOK
    End Function

    ''' <summary>
    ''' Program lines get two lookups before their field checks. The student is looked up in
    ''' StudentFile, and the session in SessionFile by LocalStudentId, SessionStartDate,
    ''' SessionEndDate and SessionName. A line that fails either lookup is still saved, but it
    ''' reaches the XML only when LoadObjectSession finds a session with the same four keys.
    ''' </summary>
    Private Function LoadProgramFile() As Boolean
        Dim isOK As Boolean = True
        Dim s As String = ""
        Dim lineNo As Integer = 0
        Dim ProgramInfo() As String = {}
        Dim sr As StreamReader = Nothing
        Dim transCount As Integer = 0
        Dim trans As Data.SQLite.SQLiteTransaction = Nothing

        Try
            Using cn As New Data.SQLite.SQLiteConnection(ConnectionString)
                cn.Open()
                trans = cn.BeginTransaction

                _StartErrorCount = _Errors.Count

                sr = New StreamReader(ProgramFile)

                Do While Not Cancel
                    transCount = transCount + 1
                    s = sr.ReadLine
                    If s Is Nothing Then
                        Exit Do
                    End If
                    lineNo = lineNo + 1

                    ProgramInfo = s.Split(Delimiter)

                    ' Remove leading and trailing spaces from values
                    For i As Integer = ProgramInfo.GetLowerBound(0) To ProgramInfo.GetUpperBound(0)
                        ProgramInfo(i) = ProgramInfo(i).Trim
                    Next

                    If ProgramInfo.Length = STARRTools.ProgramFileColCount Then
                        If lineNo Mod FileLoadDisplayFrequency = 0 Or lineNo >= _ProgramCount Then
                            RaiseEvent Progress("Program", lineNo, _ProgramCount)
                        End If

                        ' Make sure a Student record exists
                        If Not CheckForStudentParent(ProgramInfo(0)) Then
                            _Errors.Add("Program File line " & lineNo.ToString & ": Program record has no corresponding record in the Student File")
                            RaiseEvent TotalErrorCount(ErrorCount)
                        End If
                        ' Make sure a Session record exists
                        If Not CheckForSessionParent(ProgramInfo(0), ProgramInfo(1), ProgramInfo(2), ProgramInfo(3)) Then
                            _Errors.Add("Program File line " & lineNo.ToString & ": Program record has no corresponding record in the Session File")
                            RaiseEvent TotalErrorCount(ErrorCount)
                        End If
                        ' Validate fields
                        _Errors.AddRange(STARRTools.ValidateField("LocalStudentId", ProgramInfo(0), True, "Program", lineNo, False, False, 20))
                        _Errors.AddRange(STARRTools.ValidateField("SessionStartDate", ProgramInfo(1), True, "Program", lineNo, False, True))
                        _Errors.AddRange(STARRTools.ValidateField("SessionEndDate", ProgramInfo(2), True, "Program", lineNo, False, True))
                        _Errors.AddRange(STARRTools.ValidateField("SessionName", ProgramInfo(3), True, "Program", lineNo, False, False, 0, 0, 0, STARRTools.SessionNameEnum))
                        _Errors.AddRange(STARRTools.ValidateField("ProgramCIPCode", ProgramInfo(4), False, "Program", lineNo, False, False, 7))
                        _Errors.AddRange(STARRTools.ValidateField("AcademicProgramType", ProgramInfo(5), True, "Program", lineNo, False, False, 0, 0, 0, STARRTools.AcademicProgramTypeEnum))
                        _Errors.AddRange(STARRTools.ValidateField("AcademicProgramName", ProgramInfo(6), True, "Program", lineNo, False, False, 60))

                        SaveProgram(cn, lineNo, ProgramInfo)
                    Else
                        _Errors.Add("Program File line " & lineNo.ToString & ": line has " & ProgramInfo.Length.ToString & " fields (should have " & STARRTools.ProgramFileColCount.ToString & ")")
                    End If

                    RaiseEvent FileErrorCount("Program", _Errors.Count - _StartErrorCount, _Errors.Count)
                    If transCount >= TRANS_SIZE Then
                        trans.Commit()
                        transCount = 0
                        trans = cn.BeginTransaction
                    End If
                Loop
                trans.Commit()
            End Using
        Catch ex As Exception
            RaiseEvent SystemError(ex, "Function: LoadProgram")
            isOK = False
        Finally
            If Not sr Is Nothing Then
                sr.Close()
                sr.Dispose()
            End If
        End Try

        _ProgramErrors = _Errors.Count - _StartErrorCount

        Return isOK
    End Function

    ''' <summary>
    ''' Course lines get field checks only. A course whose keys match no session is saved but never
    ''' attached to the XML, and step 9 does not report it, because that check looks from sessions
    ''' toward courses.
    ''' </summary>
    Private Function LoadCourseFile() As Boolean
        Dim isOK As Boolean = True
        Dim s As String = ""
        Dim lineNo As Integer = 0
        Dim courseInfo() As String = {}
        Dim inFieldValues() As String = {}
        Dim sr As StreamReader = Nothing
        Dim transCount As Integer = 0
        Dim trans As Data.SQLite.SQLiteTransaction = Nothing

        Try
            Using cn As New Data.SQLite.SQLiteConnection(ConnectionString)
                cn.Open()
                trans = cn.BeginTransaction

                _StartErrorCount = _Errors.Count

                sr = New StreamReader(CourseFile)

                Do While Not Cancel
                    transCount = transCount + 1
                    s = sr.ReadLine
                    If s Is Nothing Then
                        Exit Do
                    End If
                    lineNo = lineNo + 1

                    courseInfo = s.Split(Delimiter)

                    ' Remove leading and trailing spaces from values
                    For i As Integer = courseInfo.GetLowerBound(0) To courseInfo.GetUpperBound(0)
                        courseInfo(i) = courseInfo(i).Trim
                    Next

                    ' Course rows are not checked against a parent session here. Sessions with no
                    ' course are reported afterwards in step 9.
                    If courseInfo.Length = STARRTools.CourseFileColCount Then
                        If lineNo Mod FileLoadDisplayFrequency = 0 OrElse lineNo >= _CourseCount Then
                            RaiseEvent Progress("Course", lineNo, _CourseCount)
                        End If

                        ' Validate fields
                        _Errors.AddRange(STARRTools.ValidateField("LocalStudentId", courseInfo(0), True, "Course", lineNo, False, False, 20))
                        _Errors.AddRange(STARRTools.ValidateField("SessionStartDate", courseInfo(1), True, "Course", lineNo, False, True))
                        _Errors.AddRange(STARRTools.ValidateField("SessionEndDate", courseInfo(2), True, "Course", lineNo, False, True))
                        _Errors.AddRange(STARRTools.ValidateField("SessionName", courseInfo(3), True, "Course", lineNo, False, False, 0, 0, 0, STARRTools.SessionNameEnum))
                        _Errors.AddRange(STARRTools.ValidateField("CourseStartDate", courseInfo(4), True, "Course", lineNo, False, True))
                        _Errors.AddRange(STARRTools.ValidateField("CourseEndDate", courseInfo(5), True, "Course", lineNo, False, True))
                        _Errors.AddRange(STARRTools.ValidateField("CourseSubjectAbbreviation", courseInfo(6), True, "Course", lineNo, False, False, 10))
                        _Errors.AddRange(STARRTools.ValidateField("CourseNumber", courseInfo(7), True, "Course", lineNo, False, False, 15))
                        _Errors.AddRange(STARRTools.ValidateField("CourseSectionNumber", courseInfo(8), False, "Course", lineNo, False, False, 15))
                        _Errors.AddRange(STARRTools.ValidateField("CourseCIPCode", courseInfo(9), False, "Course", lineNo, False, False, 7))
                        _Errors.AddRange(STARRTools.ValidateField("CourseTitle", courseInfo(10), True, "Course", lineNo, False, False, 60))
                        ' CourseCreditBasis is required, holds at most two comma-separated values,
                        ' and each value is checked on its own. Three values add a count error
                        ' plus a check for each value.
                        If courseInfo(11).Length > 0 Then
                            inFieldValues = courseInfo(11).Split(InFieldDelimiter)
                            If inFieldValues.Length > 2 Then
                                _Errors.Add("Course File line " & lineNo.ToString & ": line has " & inFieldValues.Length.ToString & " values (should have no more than two)")
                                RaiseEvent TotalErrorCount(ErrorCount)
                            End If
                            ' validate each CourseCreditBasis value
                            For Each itm As String In inFieldValues
                                _Errors.AddRange(STARRTools.ValidateField("CourseCreditBasis", itm, True, "Course", lineNo, False, False, 0, 0, 0, STARRTools.CourseCreditBasisEnum))
                            Next
                        Else
                            ' An empty CourseCreditBasis is reported by this message alone;
                            ' ValidateField is not called for it.
                            _Errors.Add("Course File line " & lineNo.ToString & ": Missing CourseCreditBasis")
                            RaiseEvent TotalErrorCount(ErrorCount)
                        End If
                        _Errors.AddRange(STARRTools.ValidateField("CourseCreditAttempted", courseInfo(12), True, "Course", lineNo, True))
                        _Errors.AddRange(STARRTools.ValidateField("CourseCreditEarned", courseInfo(13), True, "Course", lineNo, True))
                        _Errors.AddRange(STARRTools.ValidateField("CourseAcademicGradeStatusCode", courseInfo(14), True, "Course", lineNo, False, False, 0, 0, 0, STARRTools.CourseAcademicGradeStatusCodeEnum))
                        _Errors.AddRange(STARRTools.ValidateField("CourseAcademicGrade", courseInfo(15), False, "Course", lineNo, True))
                        _Errors.AddRange(STARRTools.ValidateField("CourseAcademicGradeScaleCode", courseInfo(16), True, "Course", lineNo, False, False, 3))
                        _Errors.AddRange(STARRTools.ValidateField("AcademicLetterGrade", courseInfo(17), False, "Course", lineNo, False, False, 10))
                        _Errors.AddRange(STARRTools.ValidateField("ContactHours", courseInfo(18), False, "Course", lineNo, True))

                        SaveCourse(cn, lineNo, courseInfo)
                    Else
                        _Errors.Add("Course File line " & lineNo.ToString & ": line has " & courseInfo.Length.ToString & " fields (should have " & STARRTools.CourseFileColCount.ToString & ")")
                    End If

                    RaiseEvent FileErrorCount("Course", _Errors.Count - _StartErrorCount, _Errors.Count)
                    If transCount >= TRANS_SIZE Then
                        trans.Commit()
                        transCount = 0
                        trans = cn.BeginTransaction
                    End If
                Loop
                trans.Commit()
            End Using
        Catch ex As Exception
            RaiseEvent SystemError(ex, "Function: LoadCourseFile")
            isOK = False
        Finally
            If Not sr Is Nothing Then
                sr.Close()
                sr.Dispose()
            End If
        End Try
        _CourseErrors = _Errors.Count - _StartErrorCount

        Return isOK
    End Function

    ''' <summary>
    ''' This counts rows with an equal LocalStudentId and returns True for one or more, so an id
    ''' duplicated in StudentFile still passes. It opens its own connection for each call, and it is
    ''' called once per Award, Session and Program line.
    ''' </summary>
    Private Function CheckForStudentParent(LocalStudentId As String) As Boolean
        Dim rslt As Boolean = True

        Using cn As New Data.SQLite.SQLiteConnection(ConnectionString)
            cn.Open()
            Dim s As String = "SELECT Count(*) FROM StudentFile WHERE LocalStudentId = @LocalStudentId"
            Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
                cmd.Parameters.AddWithValue("LocalStudentId", LocalStudentId)
                rslt = CInt(cmd.ExecuteScalar) > 0
            End Using
        End Using

        Return rslt
    End Function

    ''' <summary>
    ''' All four values must equal the text of one SessionFile row. One matching session row is
    ''' enough, however many Program lines point to it.
    ''' </summary>
    Private Function CheckForSessionParent(LocalStudentId As String, SessionStartDate As String, SessionEndDate As String, SessionName As String) As Boolean
        Dim rslt As Boolean = True

        Using cn As New Data.SQLite.SQLiteConnection(ConnectionString)
            cn.Open()
            Dim s As String = "SELECT Count(*) FROM SessionFile WHERE LocalStudentId = @LocalStudentId AND SessionStartDate = @SessionStartDate" _
                & " AND SessionEndDate = @SessionEndDate AND SessionName = @SessionName"
            Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
                cmd.Parameters.AddWithValue("LocalStudentId", LocalStudentId)
                cmd.Parameters.AddWithValue("SessionStartDate", SessionStartDate)
                cmd.Parameters.AddWithValue("SessionEndDate", SessionEndDate)
                cmd.Parameters.AddWithValue("SessionName", SessionName)
                rslt = CInt(cmd.ExecuteScalar) > 0
            End Using
        End Using

        Return rslt
    End Function

    ''' <summary>
    ''' Every stored student line is checked, in file order, for at least one SessionFile row with
    ''' the same LocalStudentId; dates and session names are not compared here. A duplicated id is
    ''' checked and reported once for each of its lines.
    ''' </summary>
    Private Function CheckForStudentChildren() As Boolean
        Dim isOK As Boolean = True
        Dim cnt As Integer = 0

        ' Every step shares _StartErrorCount, so it is reset here to count only this step's
        ' errors. Those are added to the Student file's total: 3 load errors plus 2 students
        ' without sessions gives 5.
        _StartErrorCount = _Errors.Count
        Using cn As New Data.SQLite.SQLiteConnection(ConnectionString)
            cn.Open()
            Dim s As String = "SELECT StudentFile_LineNo, LocalStudentId FROM StudentFile ORDER BY StudentFile_LineNo"
            Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
                Using dr As Data.SQLite.SQLiteDataReader = cmd.ExecuteReader
                    Do While dr.Read And Not Cancel
                        cnt = cnt + 1
                        ' With 250 rows and the default of 100, this reports at 100, 200 and 250.
                        ' The last test uses the file's line count, so the final report is not
                        ' raised when lines were rejected and fewer rows were stored.
                        If cnt Mod FileLoadDisplayFrequency = 0 Or cnt >= _StudentCount Then
                            RaiseEvent Progress("Student-Session", cnt, _StudentCount)
                        End If
                        If Not CheckForStudentChild(dr("LocalStudentId").ToString) Then
                            ' The stored line number is used, so the message points to the line in
                            ' the Student file.
                            _Errors.Add("Student File line " & dr("StudentFile_LineNo").ToString & ": Student record has no corresponding record in the Session File")
                            RaiseEvent FileErrorCount("Student", _Errors.Count - _StartErrorCount + _StudentErrors, _Errors.Count)
                        End If
                    Loop
                End Using
            End Using
        End Using
        ' If Cancel ends the loop early, only the students already checked add to the Student
        ' total.
        _StudentErrors = _Errors.Count - _StartErrorCount + _StudentErrors
        Return isOK

    End Function

    ''' <summary>
    ''' A single SessionFile row with this id is enough for the student to pass.
    ''' </summary>
    Private Function CheckForStudentChild(LocalStudentId As String) As Boolean
        Dim rslt As Boolean = True

        Using cn As New Data.SQLite.SQLiteConnection(ConnectionString)
            cn.Open()
            Dim s As String = "SELECT Count(*) FROM SessionFile WHERE LocalStudentId = @LocalStudentId"
            Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
                cmd.Parameters.AddWithValue("LocalStudentId", LocalStudentId)
                rslt = CInt(cmd.ExecuteScalar) > 0
            End Using
        End Using

        Return rslt
    End Function

    ''' <summary>
    ''' Every stored session line is checked for a CourseFile row with the same four key strings.
    ''' Each failing line adds one message and raises FileErrorCount with the Session file's running
    ''' total.
    ''' </summary>
    Private Function CheckForSessionChildren() As Boolean
        Dim isOK As Boolean = True
        Dim cnt As Integer = 0

        ' This follows the same rule as the student check, with missing courses added to the
        ' Session file's error total.
        _StartErrorCount = _Errors.Count
        Using cn As New Data.SQLite.SQLiteConnection(ConnectionString)
            cn.Open()
            Dim s As String = "SELECT SessionFile_LineNo, LocalStudentId, SessionStartDate, SessionEndDate, SessionName FROM SessionFile ORDER BY SessionFile_LineNo"
            Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
                Using dr As Data.SQLite.SQLiteDataReader = cmd.ExecuteReader
                    Do While dr.Read And Not Cancel
                        cnt = cnt + 1
                        If cnt Mod FileLoadDisplayFrequency = 0 Or cnt >= _SessionCount Then
                            RaiseEvent Progress("Session-Course", cnt, _SessionCount)
                        End If
                        If Not CheckForSessionChild(dr("LocalStudentId").ToString, dr("SessionStartDate").ToString, dr("SessionEndDate").ToString, dr("SessionName").ToString) Then
                            _Errors.Add("Session File line " & dr("SessionFile_LineNo").ToString & ": Session record has no corresponding record in the Course File")
                            RaiseEvent FileErrorCount("Session", _Errors.Count - _StartErrorCount + _SessionErrors, _Errors.Count)
                        End If
                    Loop
                End Using
            End Using
        End Using
        _SessionErrors = _Errors.Count - _StartErrorCount + _SessionErrors
        Return isOK
    End Function

    ''' <summary>
    ''' This matches on the same four columns as CheckForSessionParent, but in CourseFile, and one
    ''' course row is enough.
    ''' </summary>
    Private Function CheckForSessionChild(LocalStudentId As String, SessionStartDate As String, SessionEndDate As String, SessionName As String) As Boolean
        Dim rslt As Boolean = True

        Using cn As New Data.SQLite.SQLiteConnection(ConnectionString)
            cn.Open()
            Dim s As String = "SELECT Count(*) FROM CourseFile WHERE LocalStudentId = @LocalStudentId AND SessionStartDate = @SessionStartDate" _
                & " AND SessionEndDate = @SessionEndDate AND SessionName = @SessionName"
            Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
                cmd.Parameters.AddWithValue("LocalStudentId", LocalStudentId)
                cmd.Parameters.AddWithValue("SessionStartDate", SessionStartDate)
                cmd.Parameters.AddWithValue("SessionEndDate", SessionEndDate)
                cmd.Parameters.AddWithValue("SessionName", SessionName)
                rslt = CInt(cmd.ExecuteScalar) > 0
            End Using
        End Using

        Return rslt
    End Function

    ''' <summary>
    ''' The line number is stored so output, child checks and error messages follow the original
    ''' file order. Values are stored as the text that was read.
    ''' </summary>
    Private Function SaveStudent(cn As Data.SQLite.SQLiteConnection, LineNo As Integer, StudentInfo() As String) As Boolean
        ' The insert runs on the caller's connection, so it joins the open batch. Nothing is
        ' caught here: an exception from the insert ends the whole file load in the caller's Catch
        ' at that line. isOK is never changed, so the result is always True.
        Dim isOK As Boolean = True
        Dim s As String = ""

        ' Parameters are bound by name, so their order does not have to follow the column list,
        ' but each StudentInfo index must match the field order checked in LoadStudentFile.
        s = "INSERT INTO StudentFile " _
            & "(StudentFile_LineNo, LocalStudentId, UIC, LastName, FirstName, MiddleName, StudentSuffix, DateOfBirth, MultipleBirthOrder, Gender, " _
            & "PreviousLastName, EthnicityCode, RaceCode,  StateProvinceCode, CTE, MilitaryStatus, EntryDate, CohortExclusion) VALUES " _
            & "(@StudentFile_LineNo, @LocalStudentId, @UIC, @LastName, @FirstName, @MiddleName, @StudentSuffix, @DateOfBirth, @MultipleBirthOrder, @Gender, " _
            & "@PreviousLastName, @EthnicityCode, @RaceCode, @StateProvinceCode, @CTE, @MilitaryStatus, @EntryDate, @CohortExclusion)"

        Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
            cmd.Parameters.AddWithValue("StudentFile_LineNo", LineNo)
            cmd.Parameters.AddWithValue("LocalStudentId", StudentInfo(0))
            cmd.Parameters.AddWithValue("UIC", StudentInfo(1))
            cmd.Parameters.AddWithValue("LastName", StudentInfo(2))
            cmd.Parameters.AddWithValue("FirstName", StudentInfo(3))
            cmd.Parameters.AddWithValue("MiddleName", StudentInfo(4))
            cmd.Parameters.AddWithValue("StudentSuffix", StudentInfo(5))
            cmd.Parameters.AddWithValue("DateOfBirth", StudentInfo(6))
            cmd.Parameters.AddWithValue("MultipleBirthOrder", StudentInfo(7))
            cmd.Parameters.AddWithValue("Gender", StudentInfo(8))
            cmd.Parameters.AddWithValue("PreviousLastName", StudentInfo(9))
            cmd.Parameters.AddWithValue("EthnicityCode", StudentInfo(10))
            cmd.Parameters.AddWithValue("RaceCode", StudentInfo(11))
            cmd.Parameters.AddWithValue("StateProvinceCode", StudentInfo(12))
            cmd.Parameters.AddWithValue("CTE", StudentInfo(13))
            cmd.Parameters.AddWithValue("MilitaryStatus", StudentInfo(14))
            cmd.Parameters.AddWithValue("EntryDate", StudentInfo(15))
            cmd.Parameters.AddWithValue("CohortExclusion", StudentInfo(16))
            cmd.ExecuteNonQuery()
        End Using

        Return isOK
    End Function

    ''' <summary>
    ''' DegreeCIPCode is stored as the whole field text, and LoadObjectAward splits it again with
    ''' InFieldDelimiter.
    ''' </summary>
    Private Function SaveAward(cn As Data.SQLite.SQLiteConnection, LineNo As Integer, AwardInfo() As String) As Boolean
        Dim isOK As Boolean = True
        Dim s As String = ""

        s = "INSERT INTO AwardFile " _
            & "(AwardFile_LineNo, LocalStudentId, AcademicAwardLevel, AcademicAwardDate, AcademicAwardTitle, DegreeCIPCode) VALUES " _
            & "(@AwardFile_LineNo, @LocalStudentId, @AcademicAwardLevel, @AcademicAwardDate, @AcademicAwardTitle, @DegreeCIPCode)"

        Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
            cmd.Parameters.AddWithValue("AwardFile_LineNo", LineNo)
            cmd.Parameters.AddWithValue("LocalStudentId", AwardInfo(0))
            cmd.Parameters.AddWithValue("AcademicAwardLevel", AwardInfo(1))
            cmd.Parameters.AddWithValue("AcademicAwardDate", AwardInfo(2))
            cmd.Parameters.AddWithValue("AcademicAwardTitle", AwardInfo(3))
            cmd.Parameters.AddWithValue("DegreeCIPCode", AwardInfo(4))
            cmd.ExecuteNonQuery()
        End Using

        Return isOK
    End Function

    ''' <summary>
    ''' SpecialPopulations is stored as one ";"-separated string, and LoadObjectSession passes it to
    ''' AcademicSessionClass unchanged.
    ''' </summary>
    Private Function SaveSession(cn As Data.SQLite.SQLiteConnection, LineNo As Integer, SessionInfo() As String) As Boolean
        Dim isOK As Boolean = True
        Dim s As String = ""

        s = "INSERT INTO SessionFile " _
            & "(SessionFile_LineNo, LocalStudentId, SessionStartDate, SessionEndDate, SessionName, SessionType, ResidencyStatusCode, " _
            & "SpecialPopulations, PellGrant, PrimaryAcademicLevel, DegreeOrCertificateSeekingStudent, StudentLevel, " _
            & "EnrollmentInPostsecondaryAwardLevel,  PostsecondaryEnrollmentType, HighSchoolStudent, AcademicSessionGradePointAverage, CumulativeGradePointAverage) VALUES " _
            & "(@SessionFile_LineNo, @LocalStudentId, @SessionStartDate, @SessionEndDate, @SessionName, @SessionType, @ResidencyStatusCode, " _
            & "@SpecialPopulations, @PellGrant, @PrimaryAcademicLevel, @DegreeOrCertificateSeekingStudent, @StudentLevel, " _
            & "@EnrollmentInPostsecondaryAwardLevel,@PostsecondaryEnrollmentType,  @HighSchoolStudent, @AcademicSessionGradePointAverage, @CumulativeGradePointAverage)"

        Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
            cmd.Parameters.AddWithValue("SessionFile_LineNo", LineNo)
            cmd.Parameters.AddWithValue("LocalStudentId", SessionInfo(0))
            cmd.Parameters.AddWithValue("SessionStartDate", SessionInfo(1))
            cmd.Parameters.AddWithValue("SessionEndDate", SessionInfo(2))
            cmd.Parameters.AddWithValue("SessionName", SessionInfo(3))
            cmd.Parameters.AddWithValue("SessionType", SessionInfo(4))
            cmd.Parameters.AddWithValue("ResidencyStatusCode", SessionInfo(5))
            cmd.Parameters.AddWithValue("SpecialPopulations", SessionInfo(6))
            cmd.Parameters.AddWithValue("PellGrant", SessionInfo(7))
            cmd.Parameters.AddWithValue("PrimaryAcademicLevel", SessionInfo(8))
            cmd.Parameters.AddWithValue("DegreeOrCertificateSeekingStudent", SessionInfo(9))
            cmd.Parameters.AddWithValue("StudentLevel", SessionInfo(10))
            cmd.Parameters.AddWithValue("EnrollmentInPostsecondaryAwardLevel", SessionInfo(11))
            cmd.Parameters.AddWithValue("PostsecondaryEnrollmentType", SessionInfo(12))
            cmd.Parameters.AddWithValue("HighSchoolStudent", SessionInfo(13))
            cmd.Parameters.AddWithValue("AcademicSessionGradePointAverage", SessionInfo(14))
            cmd.Parameters.AddWithValue("CumulativeGradePointAverage", SessionInfo(15))
            cmd.ExecuteNonQuery()
        End Using

        Return isOK
    End Function

    ''' <summary>
    ''' Program rows keep the four session keys as they were read, and LoadObjectProgram later
    ''' matches them against each session's values.
    ''' </summary>
    Private Function SaveProgram(cn As Data.SQLite.SQLiteConnection, LineNo As Integer, ProgramInfo() As String) As Boolean
        Dim isOK As Boolean = True
        Dim s As String = ""

        s = "INSERT INTO ProgramFile " _
            & "(ProgramFile_LineNo, LocalStudentId, SessionStartDate, SessionEndDate, SessionName, ProgramCIPCode, AcademicProgramType, AcademicProgramName) VALUES " _
            & "(@ProgramFile_LineNo, @LocalStudentId, @SessionStartDate, @SessionEndDate, @SessionName, @ProgramCIPCode, @AcademicProgramType, @AcademicProgramName)"

        Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
            cmd.Parameters.AddWithValue("ProgramFile_LineNo", LineNo)
            cmd.Parameters.AddWithValue("LocalStudentId", ProgramInfo(0))
            cmd.Parameters.AddWithValue("SessionStartDate", ProgramInfo(1))
            cmd.Parameters.AddWithValue("SessionEndDate", ProgramInfo(2))
            cmd.Parameters.AddWithValue("SessionName", ProgramInfo(3))
            cmd.Parameters.AddWithValue("ProgramCIPCode", ProgramInfo(4))
            cmd.Parameters.AddWithValue("AcademicProgramType", ProgramInfo(5))
            cmd.Parameters.AddWithValue("AcademicProgramName", ProgramInfo(6))
            cmd.ExecuteNonQuery()
        End Using

        Return isOK
    End Function

    ''' <summary>
    ''' All 19 fields and the line number go into one row. CourseCreditBasis is stored whole, and
    ''' LoadObjectCourse splits it again.
    ''' </summary>
    Private Function SaveCourse(cn As Data.SQLite.SQLiteConnection, LineNo As Integer, CourseInfo() As String) As Boolean
        Dim isOK As Boolean = True
        Dim s As String = ""

        s = "INSERT INTO CourseFile " _
            & "(CourseFile_LineNo, LocalStudentId, SessionStartDate, SessionEndDate, SessionName, CourseStartDate, CourseEndDate, " _
            & "CourseSubjectAbbreviation, CourseNumber,CourseSectionNumber, CourseCIPCode, CourseTitle, CourseCreditBasis, " _
            & "CourseCreditAttempted, CourseCreditEarned, CourseAcademicGradeStatusCode, CourseAcademicGrade, CourseAcademicGradeScaleCode, " _
            & "AcademicLetterGrade, ContactHours) VALUES " _
            & "(@CourseFile_LineNo, @LocalStudentId, @SessionStartDate, @SessionEndDate, @SessionName, @CourseStartDate, @CourseEndDate, " _
            & "@CourseSubjectAbbreviation, @CourseNumber,@CourseSectionNumber, @CourseCIPCode, @CourseTitle, @CourseCreditBasis, " _
            & "@CourseCreditAttempted, @CourseCreditEarned, @CourseAcademicGradeStatusCode, @CourseAcademicGrade, @CourseAcademicGradeScaleCode, " _
            & "@AcademicLetterGrade, @ContactHours)"

        Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
            cmd.Parameters.AddWithValue("CourseFile_LineNo", LineNo)
            cmd.Parameters.AddWithValue("LocalStudentId", CourseInfo(0))
            cmd.Parameters.AddWithValue("SessionStartDate", CourseInfo(1))
            cmd.Parameters.AddWithValue("SessionEndDate", CourseInfo(2))
            cmd.Parameters.AddWithValue("SessionName", CourseInfo(3))
            cmd.Parameters.AddWithValue("CourseStartDate", CourseInfo(4))
            cmd.Parameters.AddWithValue("CourseEndDate", CourseInfo(5))
            cmd.Parameters.AddWithValue("CourseSubjectAbbreviation", CourseInfo(6))
            cmd.Parameters.AddWithValue("CourseNumber", CourseInfo(7))
            cmd.Parameters.AddWithValue("CourseSectionNumber", CourseInfo(8))
            cmd.Parameters.AddWithValue("CourseCIPCode", CourseInfo(9))
            cmd.Parameters.AddWithValue("CourseTitle", CourseInfo(10))
            cmd.Parameters.AddWithValue("CourseCreditBasis", CourseInfo(11))
            cmd.Parameters.AddWithValue("CourseCreditAttempted", CourseInfo(12))
            cmd.Parameters.AddWithValue("CourseCreditEarned", CourseInfo(13))
            cmd.Parameters.AddWithValue("CourseAcademicGradeStatusCode", CourseInfo(14))
            cmd.Parameters.AddWithValue("CourseAcademicGrade", CourseInfo(15))
            cmd.Parameters.AddWithValue("CourseAcademicGradeScaleCode", CourseInfo(16))
            cmd.Parameters.AddWithValue("AcademicLetterGrade", CourseInfo(17))
            cmd.Parameters.AddWithValue("ContactHours", CourseInfo(18))
            cmd.ExecuteNonQuery()
        End Using

        Return isOK
    End Function

    ''' <summary>
    ''' When the same LocalStudentId is on more than one line, the ORDER BY makes this lookup always
    ''' return the earliest line. Awards and sessions for that id are gathered from all lines.
    ''' LoadObject reaches this once per StudentFile row, so that student is built once for each of
    ''' its lines.
    ''' </summary>
    Private Function LoadObjectStudent(LocalStudentId As String) As Boolean
        Dim isOK As Boolean = True
        Dim s As String = ""
        Dim inFieldValues() As String

        Using cn As New Data.SQLite.SQLiteConnection(ConnectionString)
            cn.Open()
            s = "SELECT * FROM StudentFile " _
                & "WHERE LocalStudentId = @LocalStudentId " _
                & "ORDER BY StudentFile_LineNo"
            Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
                cmd.Parameters.AddWithValue("LocalStudentId", LocalStudentId)
                Using dr As Data.SQLite.SQLiteDataReader = cmd.ExecuteReader
                    If dr.Read Then
                        ' Get the in-field values
                        inFieldValues = dr("PreviousLastName").ToString.Split(InFieldDelimiter)

                        ' STARR.Student is replaced for each student, so GetXML serializes only
                        ' the current student. This also keeps ValidationEventHandler's label in
                        ' step with the document being validated.
                        STARR.Student = New StudentClass
                        With STARR.Student
                            ' Build Personal Core
                            .PersonalCore = New PersonalCoreClass(dr("UIC").ToString, dr("LastName").ToString, dr("FirstName").ToString,
                                                                   dr("MiddleName").ToString, dr("StudentSuffix").ToString, dr("DateOfBirth").ToString,
                                                                   dr("MultipleBirthOrder").ToString, dr("Gender").ToString)
                            .PersonalCore.PreviousLastName = inFieldValues.ToList
                            ' Build Student Demographics
                            .StudentDemographics = New StudentDemographicsClass(dr("EntryDate").ToString, dr("LocalStudentId").ToString,
                                                                                dr("EthnicityCode").ToString, dr("RaceCode").ToString,
                                                                                dr("StateProvinceCode").ToString, dr("CTE").ToString,
                                                                                dr("MilitaryStatus").ToString, dr("CohortExclusion").ToString)
                            ' AcademicRecord must exist before the two calls below, because
                            ' LoadObjectAward and LoadObjectSession add to its lists through
                            ' STARR.Student.
                            .AcademicRecord = New AcademicRecordClass

                            ' Load Awards 
                            LoadObjectAward(LocalStudentId)
                            ' load Sessions ' Programs ' Courses
                            LoadObjectSession(LocalStudentId)
                        End With
                    End If

                End Using
            End Using
        End Using

        Return isOK

    End Function

    ''' <summary>
    ''' One AcademicAwardClass is appended to the current STARR.Student for each AwardFile row with
    ''' the id, in file order. Rows are added whether or not their fields passed the load checks.
    ''' </summary>
    Private Function LoadObjectAward(LocalStudentId As String) As Boolean
        Dim isOK As Boolean = True
        Dim inFieldValues() As String
        Dim acd As AcademicAwardClass

        Using cn As New Data.SQLite.SQLiteConnection(ConnectionString)
            cn.Open()
            Dim s As String = "SELECT * FROM AwardFile WHERE LocalStudentId = @LocalStudentId ORDER BY AwardFile_LineNo"
            Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
                cmd.Parameters.AddWithValue("LocalStudentId", LocalStudentId)
                Using dr As Data.SQLite.SQLiteDataReader = cmd.ExecuteReader
                    Do While dr.Read
                        ' Get the in-field values
                        inFieldValues = dr("DegreeCIPCode").ToString.Split(InFieldDelimiter)

                        acd = New AcademicAwardClass(dr("AcademicAwardLevel").ToString, dr("AcademicAwardDate").ToString, dr("AcademicAwardTitle").ToString)
                        acd.DegreeCIPCode = inFieldValues.ToList
                        STARR.Student.AcademicRecord.AcademicAward.Add(acd)
                    Loop
                End Using
            End Using
        End Using

        Return isOK

    End Function

    ''' <summary>
    ''' Each session is created and given its programs and courses before it is added to the
    ''' student. Sessions therefore keep SessionFile order, and each carries only the rows that
    ''' match its keys.
    ''' </summary>
    Private Function LoadObjectSession(LocalStudentId As String) As Boolean
        Dim isOK As Boolean = True

        Using cn As New Data.SQLite.SQLiteConnection(ConnectionString)
            cn.Open()
            Dim s As String = "SELECT * FROM SessionFile WHERE LocalStudentId = @LocalStudentId ORDER BY SessionFile_LineNo"
            Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
                cmd.Parameters.AddWithValue("LocalStudentId", LocalStudentId)
                Using dr As Data.SQLite.SQLiteDataReader = cmd.ExecuteReader
                    Dim sess As AcademicSessionClass
                    Do While dr.Read
                        sess = New AcademicSessionClass(dr("SessionStartDate").ToString, dr("SessionEndDate").ToString,
                            dr("SessionName").ToString, dr("SessionType").ToString, dr("ResidencyStatusCode").ToString,
                            dr("SpecialPopulations").ToString, dr("PellGrant").ToString,
                            dr("PrimaryAcademicLevel").ToString, dr("DegreeOrCertificateSeekingStudent").ToString, dr("StudentLevel").ToString,
                            dr("EnrollmentInPostsecondaryAwardLevel").ToString, dr("PostsecondaryEnrollmentType").ToString, dr("HighSchoolStudent").ToString,
                            dr("AcademicSessionGradePointAverage").ToString, dr("CumulativeGradePointAverage").ToString)
                        With sess
                            ' Programs and courses are attached by this session's four key
                            ' strings. A Program or Course row whose keys differ in any character
                            ' from every session never appears in the output.
                            LoadObjectProgram(sess, LocalStudentId, .SessionStartDate, .SessionEndDate, .SessionName)
                            LoadObjectCourse(sess, LocalStudentId, .SessionStartDate, .SessionEndDate, .SessionName)
                        End With
                        STARR.Student.AcademicRecord.AcademicSession.Add(sess)
                    Loop
                End Using
            End Using
        End Using

        Return isOK

    End Function

    ''' <summary>
    ''' One AcademicProgramClass is added for each ProgramFile row that matches all four keys, in
    ''' file order. A session with no matching row gets nothing added.
    ''' </summary>
    Private Function LoadObjectProgram(sess As AcademicSessionClass, LocalStudentId As String, SessionStartDate As String, SessionEndDate As String, SessionName As String) As Boolean
        Dim isOK As Boolean = True
        Dim s As String = ""

        Using cn As New Data.SQLite.SQLiteConnection(ConnectionString)
            cn.Open()
            s = "SELECT * FROM ProgramFile " _
                & "WHERE LocalStudentId = @LocalStudentId AND SessionStartDate = @SessionStartDate AND SessionEndDate = @SessionEndDate " _
                & "AND SessionName = @SessionName " _
                & "ORDER BY ProgramFile_LineNo"

            Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
                cmd.Parameters.AddWithValue("LocalStudentId", LocalStudentId)
                cmd.Parameters.AddWithValue("SessionStartDate", SessionStartDate)
                cmd.Parameters.AddWithValue("SessionEndDate", SessionEndDate)
                cmd.Parameters.AddWithValue("SessionName", SessionName)
                Using dr As Data.SQLite.SQLiteDataReader = cmd.ExecuteReader
                    Do While dr.Read
                        sess.AcademicProgram.Add(New AcademicProgramClass(dr("ProgramCIPCode").ToString, dr("AcademicProgramType").ToString, dr("AcademicProgramName").ToString))
                    Loop
                End Using
            End Using
        End Using

        Return isOK

    End Function

    ''' <summary>
    ''' One CourseClass is added for each CourseFile row with the same four keys, in file order.
    ''' CourseCreditBasis is set after the constructor from the split field text.
    ''' </summary>
    Private Function LoadObjectCourse(sess As AcademicSessionClass, LocalStudentId As String, SessionStartDate As String, SessionEndDate As String, SessionName As String) As Boolean
        Dim isOK As Boolean = True
        Dim s As String = ""
        Dim inFieldValues() As String

        Using cn As New Data.SQLite.SQLiteConnection(ConnectionString)
            cn.Open()
            s = "SELECT * FROM CourseFile " _
                & "WHERE LocalStudentId = @LocalStudentId AND SessionStartDate = @SessionStartDate AND SessionEndDate = @SessionEndDate " _
                & "AND SessionName = @SessionName " _
                & "ORDER BY CourseFile_LineNo"

            Using cmd As New Data.SQLite.SQLiteCommand(s, cn)
                cmd.Parameters.AddWithValue("LocalStudentId", LocalStudentId)
                cmd.Parameters.AddWithValue("SessionStartDate", SessionStartDate)
                cmd.Parameters.AddWithValue("SessionEndDate", SessionEndDate)
                cmd.Parameters.AddWithValue("SessionName", SessionName)
                Using dr As Data.SQLite.SQLiteDataReader = cmd.ExecuteReader
                    Do While dr.Read
                        With dr
                            ' Get the in-field values
                            inFieldValues = dr("CourseCreditBasis").ToString.Split(InFieldDelimiter)

                            Dim crs As New CourseClass(.Item("CourseStartDate").ToString, .Item("CourseEndDate").ToString,
                                              .Item("CourseSubjectAbbreviation").ToString, .Item("CourseNumber").ToString,
                                              .Item("CourseSectionNumber").ToString,
                                              .Item("CourseCIPCode").ToString, .Item("CourseTitle").ToString,
                                              .Item("CourseCreditAttempted").ToString, .Item("CourseCreditEarned").ToString,
                                              .Item("CourseAcademicGradeStatusCode").ToString,
                                              .Item("CourseAcademicGrade").ToString, .Item("CourseAcademicGradeScaleCode").ToString,
                                              .Item("AcademicLetterGrade").ToString, .Item("ContactHours").ToString)
                            crs.CourseCreditBasis = inFieldValues.ToList

                            sess.Course.Add(crs)
                        End With
                    Loop
                End Using
            End Using
        End Using

        Return isOK

    End Function

    ''' <summary>
    ''' The element's text is loaded into a new document so validation sees it as the root, and it
    ''' is checked against a schema set built from SchemaUri. Because a handler is passed to
    ''' Validate, schema problems go to ValidationEventHandler instead of being thrown, so only
    ''' other failures reach the Catch.
    ''' </summary>
    Private Function ValidateStudent(elm As XmlElement) As Boolean
        Dim v As Boolean = True

        ' The handler only ever sets this flag, so it must be cleared before each student.
        ' Otherwise one rejected student would reject every student after it.
        _XMLValidationError = False
        Try
            Dim doc As New System.Xml.XmlDataDocument
            doc.LoadXml(elm.OuterXml)

            Dim schemaSet As New Schema.XmlSchemaSet
            ' The schema set is rebuilt from SchemaUri for every student. Any exception, such as
            ' the schema failing to load, makes the student invalid and adds its message to Errors.
            schemaSet.Add("", SchemaUri)
            doc.Schemas.Add(schemaSet)
            doc.Validate(AddressOf ValidationEventHandler)
            ' The result is False if the handler ran even once during this validation.
            v = Not _XMLValidationError
        Catch ex As Exception
            ' This message is labelled with the current student's id only, unlike the handler's
            ' messages, which also carry the name.
            _Errors.Add(STARR.Student.StudentDemographics.LocalStudentId & ": " & ex.Message)
            RaiseEvent FileErrorCount("Validation", _Errors.Count - _StartErrorCount, _Errors.Count)
            v = False
        End Try
        Return v
    End Function

    ''' <summary>
    ''' Severity is not checked, so any event this handler receives, warning or error, rejects the
    ''' student. The message is labelled from STARR.Student, so STARR.Student must still be the
    ''' student being validated.
    ''' </summary>
    Private Sub ValidationEventHandler(ByVal sender As Object, ByVal args As Xml.Schema.ValidationEventArgs)
        ' One student can add several messages here, one for each problem the validator reports,
        ' and FileErrorCount shows the running count for the validation step.
        With STARR.Student
            _Errors.Add(.StudentDemographics.LocalStudentId & " " & .PersonalCore.LastName & ", " & .PersonalCore.FirstName & ": " _
                        & args.Message)
            RaiseEvent FileErrorCount("Validation", _Errors.Count - _StartErrorCount, _Errors.Count)
        End With

        _XMLValidationError = True
    End Sub


#End Region
#End Region

End Class
