' Drives a desktop form that turns a set of delimited student, award, session, program and course
' files into XML output through STARRCollectionClass, using a scratch SQLite database file in the
' startup folder. On load the form reads its settings from config.xml and creates that database
' with its five tables; on close it writes the settings back and deletes the database. The Go
' button builds the collection object from the text boxes, runs its Process call on the UI thread,
' and writes any collected errors to the error log. Progress, counts, status text and errors come
' back as events, and each handler calls Application.DoEvents so the form repaints and a Cancel
' click is handled while Process is still running.
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Configuration
Imports System.Data.SQLite
Imports LANVATEC

Public Class STARR2014

    ''' <summary>
    ''' Chooses where SetProgressBarText draws its text: Left puts it 5 pixels in from the bar's
    ''' left edge, Centered puts its midpoint at the bar's midpoint.
    ''' </summary>
    Public Enum ProgressBarTextLocation
        Left = 0
        Centered = 1
    End Enum

    Private _SchemaUri As String = ""
    ''' <summary>
    ''' The delimiter defaults here are replaced by the values LoadConfig reads, then handed to the
    ''' collection object in STARRConvert and written back by SaveConfig.
    ''' </summary>
    Private _Delimiter As String = "|"
    Private _InFieldDelimiter As String = ","
    Private _ConnectionString As String = ""
    ''' <summary>
    ''' These two values are only passed through to the collection object as its display
    ''' frequencies; this form does nothing else with them.
    ''' </summary>
    Private _FileLoadDisplayFrequency As Integer = 100
    Private _XMLLoadDisplayFrequency As Integer = 10

    ''' <summary>
    ''' Stays Nothing until the first Go click; declaring it WithEvents is what connects the Handles
    ''' starr.* methods below once STARRConvert assigns an instance.
    ''' </summary>
    Private WithEvents starr As STARRCollectionClass = Nothing

    Private Sub STARR2014_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The form's width becomes the text box's right edge plus a right margin equal to the
        ' label's left margin plus the window border width (Width minus ClientRectangle.Width).
        ' For example, a text box at left 150 and 400 wide, label left 12, and a 16 pixel border
        ' give a width of 578.
        Me.Width = txtStudentFile.Width + txtStudentFile.Left + lblStudentLabel.Left + Me.Width - Me.ClientRectangle.Width
        btnGo.Left = txtStudentFile.Left + txtStudentFile.Width - btnGo.Width
        Me.CenterToScreen()

        ' LoadConfig must run before CreateDatabase, because the tables are built on a connection
        ' opened with _ConnectionString, which only LoadConfig fills in.
        LoadConfig()

        CreateDatabase()
    End Sub
    Private Sub STARR2014_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Settings are saved first, then the scratch database is removed, so every run of the form
        ' starts with a freshly created database.
        SaveConfig()

        DeleteDatabase()
    End Sub

    Private Sub btnGo_Click(sender As Object, e As EventArgs) Handles btnGo.Click
        ' The button caption doubles as the state flag: "Go" starts a run, and any other caption
        ' means a run is under way and the click is a cancel request.
        If btnGo.Text = "Go" Then
            btnGo.Text = "Cancel"

            ' STARRConvert runs synchronously and returns only after Process has finished. During
            ' that time the event handlers' DoEvents calls let this button be clicked again, and
            ' that click lands in the Else branch because the caption is already "Cancel".
            STARRConvert()

            ' Disabled once the run returns, so the form allows one conversion per session.
            btnGo.Enabled = False
        Else
            If MessageBox.Show("Are you sure you want to cancel this operation?", "Cancel", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                ' Only sets the collection's Cancel flag; how soon processing stops is up to the
                ' collection object. The button is disabled so a second cancel request cannot be
                ' made.
                starr.Cancel = True
                btnGo.Enabled = False
            End If
        End If
    End Sub
    Private Sub mnuFileExit_Click(sender As Object, e As EventArgs) Handles mnuFileExit.Click
        Me.Close()
    End Sub
    Private Sub mnuHelpAbout_Click(sender As Object, e As EventArgs) Handles mnuHelpAbout.Click
        Dim FormAbout As New frmAbout

        FormAbout.ShowDialog()

        ' ShowDialog does not dispose a modal form when it closes, so it is disposed here.
        FormAbout.Dispose()
    End Sub

    ''' <summary>
    ''' Raised with the row count of each input file. It resets every error counter to zero, shows
    ''' the Rows and Errors column headers, and widens the form so the error column fits, using the
    ''' same margin-plus-border arithmetic as the Load handler. The "#,###,##0" format gives 1234567
    ''' as "1,234,567" and 0 as "0".
    ''' </summary>
    Private Sub starr_FileCounts(StudentCount As Integer, AwardCount As Integer, SessionCount As Integer, ProgramCount As Integer, CourseCount As Integer) Handles starr.FileCounts
        lblStudentRows.Text = StudentCount.ToString("#,###,##0")
        lblAwardRows.Text = AwardCount.ToString("#,###,##0")
        lblSessionRows.Text = SessionCount.ToString("#,###,##0")
        lblProgramRows.Text = ProgramCount.ToString("#,###,##0")
        lblCourseRows.Text = CourseCount.ToString("#,###,##0")

        lblStudentErrors.Text = "0"
        lblAwardErrors.Text = "0"
        lblSessionErrors.Text = "0"
        lblProgramErrors.Text = "0"
        lblCourseErrors.Text = "0"
        lblValidationErrors.Text = "0"
        lblTotalErrors.Text = "0"

        lblRows.Visible = True
        lblErrors.Visible = True

        Me.Width = lblErrors.Left + lblErrors.Width + lblStudentLabel.Left + Me.Width - Me.ClientRectangle.Width
        btnGo.Left = lblStudentErrors.Left + lblStudentErrors.Width - btnGo.Width
        Me.CenterToScreen()

        Application.DoEvents()
    End Sub
    Private Sub starr_StatusMessage(msg As String) Handles starr.StatusMessage
        lblStatus.Text = msg

        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' FileName is compared case-insensitively. "validation" feeds the schema validation counter,
    ''' and TotalErrors always replaces the grand total, whichever file raised the event. A name
    ''' matching no case still updates the total.
    ''' </summary>
    Private Sub starr_FileErrorCount(FileName As String, FileErrors As Integer, TotalErrors As Integer) Handles starr.FileErrorCount
        Select Case FileName.ToLower
            Case "student"
                lblStudentErrors.Text = FileErrors.ToString("#,###,##0")
            Case "award"
                lblAwardErrors.Text = FileErrors.ToString("#,###,##0")
            Case "session"
                lblSessionErrors.Text = FileErrors.ToString("#,###,##0")
            Case "program"
                lblProgramErrors.Text = FileErrors.ToString("#,###,##0")
            Case "course"
                lblCourseErrors.Text = FileErrors.ToString("#,###,##0")
            Case "validation"
                lblValidationErrors.Text = FileErrors.ToString("#,###,##0")
        End Select

        lblTotalErrors.Text = TotalErrors.ToString("#,###,##0")

        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Places ProgressBar1 over the text box of the file being worked on, then updates its value
    ''' and overlay text. The bar takes the box's position and size on the first event while it is
    ''' hidden, and is hidden again once CurrentCount reaches TotalCount, which brings the box back
    ''' for the next file. Each FileName raised must match one of the cases below so that TextBox is
    ''' set.
    ''' </summary>
    Private Sub starr_Progress(FileName As String, CurrentCount As Integer, TotalCount As Integer) Handles starr.Progress
        Dim TextBox As TextBox = Nothing

        Select Case FileName.ToLower
            ' The hyphenated names are cross-checks between two files. They reuse the first file's
            ' text box, so the bar appears over the student or session box.
            Case "student", "student-session"
                TextBox = txtStudentFile
            Case "award"
                TextBox = txtAwardFile
            Case "session", "session-course"
                TextBox = txtSessionFile
            Case "program"
                TextBox = txtProgramFile
            Case "course"
                TextBox = txtCourseFile
            Case "validation"
                TextBox = txtSchemaFile
        End Select

        With ProgressBar1
            ' Minimum, Maximum and the starting Value are set only when the bar is first shown.
            ' All events for one file pass through here before the bar hides, so they must share
            ' the TotalCount of the first event.
            If Not .Visible Then
                .Left = TextBox.Left
                .Top = TextBox.Top
                .Width = TextBox.Width
                .Height = TextBox.Height

                TextBox.Visible = False
                .Visible = True

                .Minimum = 0
                .Maximum = TotalCount
                .Value = CurrentCount
            End If

            ' When CurrentCount equals or passes TotalCount the bar is hidden instead of drawn, so
            ' the final event for a file restores its text box.
            If CurrentCount < TotalCount Then
                .Value = CurrentCount

                Dim Text As String = ""

                If FileName.ToLower = "validation" Then
                    Text = "Loading and validating XML for student " & CurrentCount.ToString("#,###,##0") & " of " & TotalCount.ToString("#,###,##0")
                ElseIf FileName.IndexOf("-") > 0 Then
                    Dim Pos As Integer = FileName.IndexOf("-")
                    Text = "Checking " & FileName.Substring(0, Pos).ToLower & " " & CurrentCount.ToString("#,###,##0") & " of " & TotalCount.ToString("#,###,##0") & " for " & FileName.Substring(Pos + 1) & " records"
                Else
                    Text = "Loading " & FileName & " file row " & CurrentCount.ToString("#,###,##0") & " of " & TotalCount.ToString("#,###,##0")
                End If

                ' Refresh repaints the bar first so the new text is not drawn over the previous
                ' message. Text drawn through CreateGraphics is not kept, so any later repaint
                ' erases it until the next progress event redraws it.
                ProgressBar1.Refresh()

                SetProgressBarText(ProgressBar1, Text, ProgressBarTextLocation.Centered, TextBox.ForeColor, TextBox.Font)
            Else
                .Visible = False
                TextBox.Visible = True
            End If
        End With

        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Draws Text straight onto the bar surface with a temporary Graphics and brush, both released
    ''' by the Using block. The text is measured so it is centred on the bar vertically and, for
    ''' Centered, horizontally.
    ''' </summary>
    Private Sub SetProgressBarText(ByVal Target As ProgressBar, ByVal Text As String, ByVal Location As ProgressBarTextLocation, TextColor As Color, TextFont As System.Drawing.Font)
        If Target Is Nothing Then
            Throw New ArgumentException("Null Target")
        End If

        ' With no text, a percentage of the range is shown instead. Value 25 on a 0 to 200 range
        ' gives 12.5, and CInt rounds that half to the even number, so the result is "12%".
        If String.IsNullOrEmpty(Text) Then
            Text = CInt((Target.Value - Target.Minimum) / (Target.Maximum - Target.Minimum) * 100).ToString() & "%"
        End If

        ' Positions are computed from ProgressBar1's size rather than Target's; the only caller
        ' passes ProgressBar1, so the two are the same control.
        Using g As Graphics = Target.CreateGraphics(), TextBrush As New SolidBrush(TextColor)
            g.DrawString(Text,
                         TextFont,
                         TextBrush,
                         New PointF(
                             CSng(IIf(Location = ProgressBarTextLocation.Left, 5, ProgressBar1.Width / 2 - g.MeasureString(Text, TextFont).Width / 2.0F)),
                             CSng(ProgressBar1.Height / 2 - g.MeasureString(Text, TextFont).Height / 2.0F)))

        End Using

    End Sub
    ''' <summary>
    ''' Builds a timestamped report of the collection's message, the exception and its inner
    ''' exception, if any, then shows it in the modal error dialog and disposes the dialog once it
    ''' closes.
    ''' </summary>
    Private Sub starr_SystemError(ex As Exception, msg As String) Handles starr.SystemError
        Dim Details As String = Now.ToString("MM/dd/yyyy hh:mm:ss tt") & vbNewLine & msg & vbNewLine & vbNewLine & ex.ToString

        If ex.InnerException IsNot Nothing Then
            Details += vbNewLine & vbNewLine & ex.InnerException.ToString
        End If

        Dim frm As New frmSysErr

        frm.txtError.Text = Details
        frm.ShowDialog()

        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Creating the collection assigns the WithEvents field, which attaches every Handles starr.*
    ''' handler before any event can be raised. Every property must be set before Process, because
    ''' Process uses the values in place at that moment.
    ''' </summary>
    Private Sub STARRConvert()
        starr = New STARRCollectionClass(_ConnectionString, txtSubmittingEntityCode.Text, txtStudentFile.Text, txtAwardFile.Text, txtSessionFile.Text, txtProgramFile.Text, txtCourseFile.Text, txtOutputFile.Text, txtSchemaFile.Text, txtXMLErrorFile.Text)

        With starr
            .OutputFileSplit = chkSplit.Checked

            Dim Number As Integer = 0
            ' A blank or non-numeric students-per-file entry becomes 0 rather than raising a
            ' conversion error.
            If IsNumeric(txtStudentsPerFile.Text) Then
                Number = CInt(txtStudentsPerFile.Text)
            End If
            .StudentsPerFile = Number

            .Delimiter = _Delimiter
            .InFieldDelimiter = _InFieldDelimiter
            .FileLoadDisplayFrequency = _FileLoadDisplayFrequency
            .XMLLoadDisplayFrequency = _XMLLoadDisplayFrequency

            .Process()

            ' The error log is written only when errors exist. StreamWriter with a path overwrites
            ' any existing file, so a log from an earlier run with errors remains if this run has
            ' none.
            If .ErrorCount > 0 Then
                Dim Writer As New StreamWriter(txtErrorLog.Text)

                For Each line As String In .Errors
                    Writer.WriteLine(line)
                Next

                Writer.Close()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reads config.xml from the program folder into the text boxes and fields. Every element read
    ''' here must exist, because SelectSingleNode returns Nothing for a missing path and reading
    ''' InnerText on that fails.
    ''' </summary>
    Private Sub LoadConfig()
        Dim XMLConfig As New XmlDocument

        XMLConfig.Load(Application.StartupPath & "\config.xml")

        txtSubmittingEntityCode.Text = XMLConfig.SelectSingleNode("/config/SubmittingEntityCode").InnerText
        txtStudentFile.Text = XMLConfig.SelectSingleNode("/config/StudentFile").InnerText
        txtAwardFile.Text = XMLConfig.SelectSingleNode("/config/AwardFile").InnerText
        txtSessionFile.Text = XMLConfig.SelectSingleNode("/config/SessionFile").InnerText
        txtProgramFile.Text = XMLConfig.SelectSingleNode("/config/ProgramFile").InnerText
        txtCourseFile.Text = XMLConfig.SelectSingleNode("/config/CourseFile").InnerText

        ' The schema path is always rebuilt from the program folder and the box is locked, so the
        ' Schema element SaveConfig writes is never read back.
        txtSchemaFile.Text = Application.StartupPath & "\2021_STARR_Schema.xsd"
        txtSchemaFile.Enabled = False

        txtOutputFile.Text = XMLConfig.SelectSingleNode("/config/XMLOutputFile").InnerText
        txtXMLErrorFile.Text = XMLConfig.SelectSingleNode("/config/XMLErrorFile").InnerText
        txtErrorLog.Text = XMLConfig.SelectSingleNode("/config/ErrorLog").InnerText
        ' CBool accepts the "True" or "False" text that SaveConfig writes; any other text here
        ' raises a conversion error.
        chkSplit.Checked = CBool(XMLConfig.SelectSingleNode("/config/SplitOutputFile").InnerText)
        txtStudentsPerFile.Text = XMLConfig.SelectSingleNode("/config/StudentsPerFile").InnerText

        _Delimiter = XMLConfig.SelectSingleNode("/config/Delimiter").InnerText
        _InFieldDelimiter = XMLConfig.SelectSingleNode("/config/InFieldDelimiter").InnerText

        _FileLoadDisplayFrequency = CInt(XMLConfig.SelectSingleNode("/config/FileLoadDisplayFrequency").InnerText)
        _XMLLoadDisplayFrequency = CInt(XMLConfig.SelectSingleNode("/config/XMLLoadDisplayFrequency").InnerText)

        ' The connection string comes from the application configuration entry named "SQLite", not
        ' from config.xml, even though SaveConfig also writes a ConnectionString element.
        _ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings("SQLite").ConnectionString
    End Sub
    ''' <summary>
    ''' Rebuilds config.xml from a skeleton in which every element starts empty, fills each element
    ''' from the form and fields, and saves over the existing file. Elements left out of the
    ''' skeleton are not kept.
    ''' </summary>
    Private Sub SaveConfig()
        Dim XMLString As String = "<?xml version=""1.0"" encoding=""utf-8"" ?>" &
                                  "<config>" &
                                  "<SubmittingEntityCode/>" &
                                  "<StudentFile/>" &
                                  "<AwardFile/>" &
                                  "<SessionFile/>" &
                                  "<ProgramFile/>" &
                                  "<CourseFile/>" &
                                  "<Schema/>" &
                                  "<XMLOutputFile/>" &
                                  "<XMLErrorFile/>" &
                                  "<ErrorLog/>" &
                                  "<SplitOutputFile/>" &
                                  "<StudentsPerFile/>" &
                                  "<Delimiter/>" &
                                  "<InFieldDelimiter/>" &
                                  "<ConnectionString/>" &
                                  "<FileLoadDisplayFrequency/>" &
                                  "<XMLLoadDisplayFrequency/>" &
                                  "</config>"
        Dim XMLConfig As New XmlDocument

        XMLConfig.LoadXml(XMLString)

        XMLConfig.SelectSingleNode("/config/SubmittingEntityCode").InnerText = txtSubmittingEntityCode.Text
        XMLConfig.SelectSingleNode("/config/StudentFile").InnerText = txtStudentFile.Text
        XMLConfig.SelectSingleNode("/config/AwardFile").InnerText = txtAwardFile.Text
        XMLConfig.SelectSingleNode("/config/SessionFile").InnerText = txtSessionFile.Text
        XMLConfig.SelectSingleNode("/config/ProgramFile").InnerText = txtProgramFile.Text
        XMLConfig.SelectSingleNode("/config/CourseFile").InnerText = txtCourseFile.Text
        XMLConfig.SelectSingleNode("/config/Schema").InnerText = txtSchemaFile.Text
        XMLConfig.SelectSingleNode("/config/XMLOutputFile").InnerText = txtOutputFile.Text
        XMLConfig.SelectSingleNode("/config/XMLErrorFile").InnerText = txtXMLErrorFile.Text
        XMLConfig.SelectSingleNode("/config/ErrorLog").InnerText = txtErrorLog.Text
        ' Writes the literal text "True" or "False" so that CBool in LoadConfig can read it back.
        XMLConfig.SelectSingleNode("/config/SplitOutputFile").InnerText = (IIf(chkSplit.Checked, "True", "False")).ToString
        XMLConfig.SelectSingleNode("/config/StudentsPerFile").InnerText = txtStudentsPerFile.Text
        XMLConfig.SelectSingleNode("/config/Delimiter").InnerText = _Delimiter
        XMLConfig.SelectSingleNode("/config/InFieldDelimiter").InnerText = _InFieldDelimiter

        XMLConfig.SelectSingleNode("/config/ConnectionString").InnerText = _ConnectionString
        XMLConfig.SelectSingleNode("/config/FileLoadDisplayFrequency").InnerText = CStr(_FileLoadDisplayFrequency)
        XMLConfig.SelectSingleNode("/config/XMLLoadDisplayFrequency").InnerText = CStr(_XMLLoadDisplayFrequency)

        XMLConfig.Save(Application.StartupPath & "\config.xml")
    End Sub

    ''' <summary>
    ''' Runs only when STARR.db is missing. If a file is already present, for example left behind
    ''' when DeleteDatabase did not run, the tables are assumed to exist and nothing is created.
    ''' </summary>
    Private Sub CreateDatabase()
        If Not IO.File.Exists(Application.StartupPath & "\STARR.db") Then
            ' Opening and closing a StreamWriter leaves a zero-length file on disk. SQLite treats
            ' a zero-length file as an empty database, so the tables can be added to it.
            Using Writer As New StreamWriter(Application.StartupPath & "\STARR.db")
                'This is a dirty little trick to create the file
            End Using

            ' Each table gets an autoincrement key, a row timestamp defaulting to local time, the
            ' source line number and LocalStudentId; all data columns are text. Only the student,
            ' session and course tables are indexed on LocalStudentId.
            Using Connection As New SQLiteConnection(_ConnectionString)
                Connection.Open()

                'create student table
                Dim strSQL As String = "CREATE TABLE StudentFile (StudentFile_pk INTEGER PRIMARY KEY AUTOINCREMENT, " &
                                                                 "StudentFile_Activity_Date datetime DEFAULT (datetime('now','localtime')), " &
                                                                 "StudentFile_LineNo int, " &
                                                                 "LocalStudentId varchar(50), " &
                                                                 "UIC varchar(50), " &
                                                                 "LastName varchar(50), " &
                                                                 "FirstName varchar(50), " &
                                                                 "MiddleName varchar(50), " &
                                                                 "StudentSuffix varchar(50), " &
                                                                 "DateOfBirth varchar(50), " &
                                                                 "MultipleBirthOrder varchar(50), " &
                                                                 "Gender varchar(50), " &
                                                                 "PreviousLastName varchar(500), " &
                                                                 "EthnicityCode varchar(50), " &
                                                                 "RaceCode varchar(50), " &
                                                                 "StateProvinceCode varchar(50), " &
                                                                 "CTE varchar(50), " &
                                                                 "MilitaryStatus varchar(100), " &
                                                                 "EntryDate varchar(50), " &
                                                                 "CohortExclusion varchar(50))"

                Using command As New SQLiteCommand(strSQL, Connection)
                    command.ExecuteNonQuery()
                End Using

                strSQL = "CREATE INDEX IX_StudentFile_LocalStudentId ON StudentFile (LocalStudentId)"

                Using command As New SQLiteCommand(strSQL, Connection)
                    command.ExecuteNonQuery()
                End Using

                'award file
                strSQL = "CREATE TABLE AwardFile (AwardFile_pk INTEGER PRIMARY KEY AUTOINCREMENT, " &
                                                 "AwardFile_Activity_Date datetime DEFAULT (datetime('now','localtime')), " &
                                                 "AwardFile_LineNo INTEGER, " &
                                                 "LocalStudentId varchar(50), " &
                                                 "AcademicAwardLevel varchar(50), " &
                                                 "AcademicAwardDate varchar(50), " &
                                                 "AcademicAwardTitle varchar(100), " &
                                                 "DegreeCIPCode varchar(50))"

                Using command As New SQLiteCommand(strSQL, Connection)
                    command.ExecuteNonQuery()
                End Using

                'session file
                strSQL = "CREATE TABLE SessionFile (SessionFile_pk INTEGER PRIMARY KEY AUTOINCREMENT, " &
                                                   "SessionFile_Activity_Date datetime DEFAULT (datetime('now','localtime')), " &
                                                   "SessionFile_LineNo int, " &
                                                   "LocalStudentId varchar(50), " &
                                                   "SessionStartDate varchar(50), " &
                                                   "SessionEndDate varchar(50), " &
                                                   "SessionName varchar(50), " &
                                                   "SessionType varchar(50), " &
                                                   "ResidencyStatusCode varchar(50), " &
                                                   "SpecialPopulations varchar(50), " &
                                                   "PellGrant varchar(50), " &
                                                   "PrimaryAcademicLevel varchar(50), " &
                                                   "DegreeOrCertificateSeekingStudent varchar(50), " &
                                                   "StudentLevel varchar(50), " &
                                                   "EnrollmentInPostsecondaryAwardLevel varchar(50), " &
                                                   "PostsecondaryEnrollmentType varchar(50), " &
                                                   "HighSchoolStudent varchar(50), " &
                                                   "AcademicSessionGradePointAverage varchar(50), " &
                                                   "CumulativeGradePointAverage varchar(50))"

                Using command As New SQLiteCommand(strSQL, Connection)
                    command.ExecuteNonQuery()
                End Using

                strSQL = "CREATE INDEX IX_SessionFile_LocalStudentId ON SessionFile (LocalStudentId)"

                Using command As New SQLiteCommand(strSQL, Connection)
                    command.ExecuteNonQuery()
                End Using

                'program file
                strSQL = "CREATE TABLE ProgramFile (ProgramFile_pk INTEGER PRIMARY KEY AUTOINCREMENT, " &
                                                   "ProgramFile_Activity_Date datetime DEFAULT (datetime('now','localtime')), " &
                                                   "ProgramFile_LineNo int, " &
                                                   "LocalStudentId varchar(50), " &
                                                   "SessionStartDate varchar(50), " &
                                                   "SessionEndDate varchar(50), " &
                                                   "SessionName varchar(50), " &
                                                   "ProgramCIPCode varchar(50), " &
                                                   "AcademicProgramType varchar(50), " &
                                                   "AcademicProgramName varchar(100))"

                Using command As New SQLiteCommand(strSQL, Connection)
                    command.ExecuteNonQuery()
                End Using

                'course
                strSQL = "CREATE TABLE CourseFile (CourseFile_pk INTEGER PRIMARY KEY AUTOINCREMENT, " &
                                                  "CourseFile_Activity_Date datetime DEFAULT (datetime('now','localtime')), " &
                                                  "CourseFile_LineNo INTEGER, " &
                                                  "LocalStudentId varchar(50), " &
                                                  "SessionStartDate varchar(50), " &
                                                  "SessionEndDate varchar(50), " &
                                                  "SessionName varchar(50), " &
                                                  "CourseStartDate varchar(50), " &
                                                  "CourseEndDate varchar(50), " &
                                                  "CourseSubjectAbbreviation varchar(50), " &
                                                  "CourseNumber varchar(50), " &
                                                  "CourseSectionNumber varchar(50), " &
                                                  "CourseCIPCode varchar(50), " &
                                                  "CourseTitle varchar(100), " &
                                                  "CourseCreditBasis varchar(50), " &
                                                  "CourseCreditAttempted varchar(50), " &
                                                  "CourseCreditEarned varchar(50), " &
                                                  "CourseAcademicGradeStatusCode varchar(50), " &
                                                  "CourseAcademicGrade varchar(50), " &
                                                  "CourseAcademicGradeScaleCode varchar(50), " &
                                                  "AcademicLetterGrade varchar(50), " &
                                                  "ContactHours varchar(50))"

                Using command As New SQLiteCommand(strSQL, Connection)
                    command.ExecuteNonQuery()
                End Using

                strSQL = "CREATE INDEX IX_CourseFile_LocalStudentId ON CourseFile (LocalStudentId)"

                Using command As New SQLiteCommand(strSQL, Connection)
                    command.ExecuteNonQuery()
                End Using
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Removes the scratch database on close, so CreateDatabase rebuilds the tables on the next
    ''' start.
    ''' </summary>
    Private Sub DeleteDatabase()
        If IO.File.Exists(Application.StartupPath & "\STARR.db") Then
            IO.File.Delete(Application.StartupPath & "\STARR.db")
        End If
    End Sub

End Class
