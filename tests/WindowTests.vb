Imports System.Data.SQLite

''' <summary>
''' Runs the main window the way a user does. Its settings and database live in the startup folder,
''' which the console runner makes this test's output folder.
''' </summary>
<Collection("Startup folder")>
Public Class WindowTests

    ''' <summary>
    ''' The form reads its settings from, and creates its database in, the startup folder. The test
    ''' therefore writes and checks these two files there.
    ''' </summary>
    Private ReadOnly ConfigFile As String = Path.Combine(Application.StartupPath, "config.xml")
    Private ReadOnly DatabaseFile As String = Path.Combine(Application.StartupPath, "STARR.db")

    Private Shared Function Box(form As Form, name As String) As Control
        ' Find searches child controls at every depth and the first match is taken. A missing name
        ' throws instead of returning Nothing.
        Return form.Controls.Find(name, True)(0)
    End Function

    ''' <summary>The first column of every row that sql selects from STARR.db.</summary>
    Private Function Query(sql As String) As List(Of String)
        ' Each call opens its own connection to the form's database file. Every first-column value
        ' comes back as text, so COUNT(*) returns a single string such as "3".
        Dim values As New List(Of String)
        Using cn As New SQLiteConnection("Data Source=" & DatabaseFile)
            cn.Open()
            Using cmd As New SQLiteCommand(sql, cn)
                Using dr = cmd.ExecuteReader
                    Do While dr.Read
                        values.Add(dr(0).ToString)
                    Loop
                End Using
            End Using
        End Using
        Return values
    End Function

    ''' <summary>
    ''' Starts a timer that, once an open form passes find, stops and hands that form to act. A modal
    ''' window, or a click in the middle of a run, is reached this way from the click that opens it.
    ''' </summary>
    Private Shared Function WhenOpen(find As Func(Of Form, Boolean), act As Action(Of Form)) As Timer
        ' A Windows Forms timer ticks on the UI thread's message loop. A modal window's own loop
        ' keeps it ticking, which lets this code reach a dialog opened by a click that has not
        ' returned yet.
        Dim t As New Timer With {.Interval = 1}
        AddHandler t.Tick, Sub()
                               Dim found = Application.OpenForms.Cast(Of Form).FirstOrDefault(find)
                               If found Is Nothing Then Return
                               ' The timer stops before act runs, so a click inside act that opens
                               ' another modal loop cannot run the same action again.
                               t.Stop()
                               act(found)
                           End Sub
        t.Start()
        Return t
    End Function

    <Fact>
    Public Sub StartReadsConfigAndCreatesTablesCloseSavesAndRemovesDatabase()
        ' Every setting gets a distinct value, so the boxes checked below prove the form loaded
        ' each one from this file.
        File.WriteAllText(ConfigFile, "<config><SubmittingEntityCode>99999</SubmittingEntityCode><StudentFile>s.txt</StudentFile>" &
                          "<AwardFile>a.txt</AwardFile><SessionFile>e.txt</SessionFile><ProgramFile>p.txt</ProgramFile>" &
                          "<CourseFile>c.txt</CourseFile><XMLOutputFile>o.xml</XMLOutputFile><XMLErrorFile>x.xml</XMLErrorFile>" &
                          "<ErrorLog>l.log</ErrorLog><SplitOutputFile>True</SplitOutputFile><StudentsPerFile>7</StudentsPerFile>" &
                          "<Delimiter>|</Delimiter><InFieldDelimiter>,</InFieldDelimiter>" &
                          "<FileLoadDisplayFrequency>100</FileLoadDisplayFrequency><XMLLoadDisplayFrequency>10</XMLLoadDisplayFrequency></config>")
        ' Deleting the database first means the tables found below must have been created by the
        ' form on startup.
        File.Delete(DatabaseFile)

        Using form As New Global.STARR2014.STARR2014
            form.Show()

            Assert.Equal("99999", Box(form, "txtSubmittingEntityCode").Text)
            Assert.Equal("c.txt", Box(form, "txtCourseFile").Text)
            Assert.Equal("7", Box(form, "txtStudentsPerFile").Text)
            Assert.True(CType(Box(form, "chkSplit"), CheckBox).Checked)
            ' The schema path is built from the startup folder rather than read from the config,
            ' and its box is disabled.
            Assert.Equal(Application.StartupPath & "\2021_STARR_Schema.xsd", Box(form, "txtSchemaFile").Text)
            Assert.False(Box(form, "txtSchemaFile").Enabled)

            ' LIKE '%File' keeps only the five flat-file tables, and ORDER BY name puts them in
            ' alphabetical order.
            Assert.Equal({"AwardFile", "CourseFile", "ProgramFile", "SessionFile", "StudentFile"},
                         Query("SELECT name FROM sqlite_master WHERE type = 'table' AND name LIKE '%File' ORDER BY name"))

            ' The box is changed before Close so that the saved config shows Close writes the
            ' current box values, not the loaded ones. The unchanged CourseFile still comes back
            ' as c.txt.
            Box(form, "txtSubmittingEntityCode").Text = "12345"
            form.Close()
        End Using

        Assert.False(File.Exists(DatabaseFile))
        Dim saved As New Xml.XmlDocument
        saved.Load(ConfigFile)
        Assert.Equal("12345", saved.SelectSingleNode("/config/SubmittingEntityCode").InnerText)
        Assert.Equal("c.txt", saved.SelectSingleNode("/config/CourseFile").InnerText)
    End Sub

    ' One line of each flat file, in the field order of the Load*File methods, with values that pass.
    Private Shared Function Student(id As String, Optional gender As String = "F") As String
        ' The ninth field (index 8) is Gender, so Student("2", "Q") gives a line that fails the
        ' Gender code list. Fields 3 and 4 become the "Last2, First2" name seen in the error log.
        Return id & "|UIC000000" & id & "|Last" & id & "|First" & id & "|||2000-01-01||" & gender & "||N|2||||2020-08-21|"
    End Function
    Private Shared Function Award(id As String) As String
        Return id & "|ASSOCIATE1|2021-05-11|Associate of Arts|24.0101"
    End Function
    Private Shared Function Session(id As String, Optional name As String = "Spring") As String
        ' The fourth field is the session name. Program's fourth field has the same role, and the
        ' link test gives the two different names so that a program finds no session.
        Return id & "|2021-01-10|2021-05-10|" & name & "|SEM|IND||Y||Y|FR||FT|N|3.5|3.25"
    End Function
    Private Shared Function Program(id As String, Optional sessionName As String = "Spring") As String
        Return id & "|2021-01-10|2021-05-10|" & sessionName & "|24.0101|MAJ|Liberal Arts"
    End Function
    Private Shared Function Course(id As String) As String
        Return id & "|2021-01-10|2021-05-10|Spring|2021-01-11|2021-05-09|ENG|101|||Composition I|CR|3|3|P||4PT||"
    End Function

    ''' <summary>
    ''' Writes the five files (Nothing leaves one out) to a new folder, points the window at them and
    ''' clicks Go. The window is returned open; Close saves the settings and removes STARR.db.
    ''' </summary>
    Private Function Go(ByRef dir As String, students As String(), awards As String(), sessions As String(), programs As String(), courses As String(),
                        Optional split As Boolean = False, Optional studentsPerFile As String = "", Optional outputFile As String = "out.xml") As Form
        ' Each call makes a new temporary folder and hands it back through dir. A second call in
        ' the same test therefore writes into a different folder.
        dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)
        Directory.CreateDirectory(dir)
        Dim files = {"Student", "Award", "Session", "Program", "Course"}
        Dim lines = {students, awards, sessions, programs, courses}
        Dim form As New Global.STARR2014.STARR2014
        form.Show()
        For i = 0 To 4
            ' Nothing writes no file but still points the box at its path, which makes the file
            ' missing for the run. An empty array writes an empty file.
            If lines(i) IsNot Nothing Then File.WriteAllLines(Path.Combine(dir, files(i) & ".txt"), lines(i))
            Box(form, "txt" & files(i) & "File").Text = Path.Combine(dir, files(i) & ".txt")
        Next
        Box(form, "txtOutputFile").Text = Path.Combine(dir, outputFile)
        Box(form, "txtXMLErrorFile").Text = Path.Combine(dir, "err.xml")
        Box(form, "txtErrorLog").Text = Path.Combine(dir, "error.log")
        CType(Box(form, "chkSplit"), CheckBox).Checked = split
        Box(form, "txtStudentsPerFile").Text = studentsPerFile
        ' The tests read the results as soon as Go returns, so the whole run happens inside this
        ' click.
        CType(Box(form, "btnGo"), Button).PerformClick()
        Return form
    End Function

    Private Shared Function Status(form As Form) As String
        ' The status label is an item of the StatusStrip, not a child control, so Box cannot find
        ' it by name.
        Return CType(Box(form, "StatusStrip1"), StatusStrip).Items("lblStatus").Text
    End Function

    Private Shared Function StudentIds(file As String) As String()
        Dim doc As New Xml.XmlDocument
        doc.Load(file)
        ' Every output file, whether a split piece or the error file, must begin its STARR element
        ' with SubmittingEntity.
        Assert.Equal("SubmittingEntity", doc.SelectSingleNode("/STARRCollection/STARR/*[1]").Name)
        Return doc.SelectNodes("/STARRCollection/STARR/Student/StudentDemographics/LocalStudentId").Cast(Of Xml.XmlNode).Select(Function(n) n.InnerText).ToArray
    End Function

    <Fact>
    Public Sub GoWritesValidStudentsRejectsInvalidOnesAndLogsEveryError()
        Dim dir As String = ""
        ' Student 2 has Gender "Q". It fails the field check while the file loads and the schema
        ' check when its XML is validated. So it lands in err.xml, the log gets one line from each
        ' check, and the total counter is their sum, 2.
        Using form = Go(dir, {Student("1"), Student("2", "Q"), Student("3")}, {Award("1")},
                        {Session("1"), Session("2"), Session("3")}, {Program("1")}, {Course("1"), Course("2"), Course("3")})
            Assert.Equal({"1", "3"}, StudentIds(Path.Combine(dir, "out.xml")))
            Assert.Equal({"2"}, StudentIds(Path.Combine(dir, "err.xml")))
            Dim log = File.ReadAllLines(Path.Combine(dir, "error.log"))
            Assert.Equal(2, log.Length)
            Assert.Equal("Student File line 2: Gender value 'Q' is not a valid code", log(0))
            Assert.StartsWith("2 Last2, First2: The 'Gender' element is invalid", log(1))
            Assert.Equal("1", Box(form, "lblStudentErrors").Text)
            Assert.Equal("1", Box(form, "lblValidationErrors").Text)
            Assert.Equal("2", Box(form, "lblTotalErrors").Text)
            Assert.Equal("3", Box(form, "lblCourseRows").Text)
            Assert.Equal("XML file creation is complete with 2 validation errors.", Status(form))
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SplitOutputCutsFilesOfStudentsPerFile()
        Dim ids = {"1", "2", "3", "4", "5"}
        Dim dir As String = ""
        ' Five valid students at two per file give pieces of 2, 2 and 1. Each piece is named with
        ' "-1", "-2" and so on before the extension.
        Using form = Go(dir, ids.Select(Function(i) Student(i)).ToArray, {}, ids.Select(Function(i) Session(i)).ToArray, {},
                        ids.Select(Function(i) Course(i)).ToArray, True, "2")
            form.Close()
        End Using
        Assert.Equal({"1", "2"}, StudentIds(Path.Combine(dir, "out-1.xml")))
        Assert.Equal({"3", "4"}, StudentIds(Path.Combine(dir, "out-2.xml")))
        Assert.Equal({"5"}, StudentIds(Path.Combine(dir, "out-3.xml")))
        Assert.False(File.Exists(Path.Combine(dir, "out-4.xml")))

        ' A student rejected where a file would end still lets the next file begin.
        Using form = Go(dir, ids.Select(Function(i) Student(i, If(i = "2", "Q", "F"))).ToArray, {}, ids.Select(Function(i) Session(i)).ToArray, {},
                        ids.Select(Function(i) Course(i)).ToArray, True, "2")
            form.Close()
        End Using
        Assert.Equal({"1", "3"}, StudentIds(Path.Combine(dir, "out-1.xml")))
        Assert.Equal({"4", "5"}, StudentIds(Path.Combine(dir, "out-2.xml")))
        Assert.False(File.Exists(Path.Combine(dir, "out-3.xml")))
    End Sub

    <Fact>
    Public Sub LinksBetweenTheFilesAreCheckedAndCountedPerFile()
        Dim dir As String = ""
        ' Each file gets one broken link. Award 9 has no student, the Summer program matches
        ' neither session, student 2 has no session, and the Fall session matches no Spring
        ' course. The log order follows the order in which the form runs these checks.
        Using form = Go(dir, {Student("1"), Student("2")}, {Award("1"), Award("9")},
                        {Session("1"), Session("1", "Fall")}, {Program("1", "Summer")}, {Course("1")})
            Assert.Equal({"Award File line 2: Student 9 has no corresponding record in the Student File",
                          "Program File line 1: Program record has no corresponding record in the Session File",
                          "Student File line 2: Student record has no corresponding record in the Session File",
                          "Session File line 2: Session record has no corresponding record in the Course File"},
                         File.ReadAllLines(Path.Combine(dir, "error.log")))
            For Each name In {"Student", "Award", "Session", "Program"}
                Assert.Equal("1", Box(form, "lbl" & name & "Errors").Text)
            Next
            Assert.Equal("0", Box(form, "lblCourseErrors").Text)
            form.Close()
        End Using
        ' Link errors alone reject no student.
        Assert.Equal({"1", "2"}, StudentIds(Path.Combine(dir, "out.xml")))
    End Sub

    <Fact>
    Public Sub MissingFileAbortsTheRunAndIsLogged()
        Dim dir As String = ""
        ' Passing Nothing for awards leaves the Award file missing, which ends the run before any
        ' XML is written.
        Using form = Go(dir, {Student("1")}, Nothing, {Session("1")}, {}, {Course("1")})
            Assert.Equal("Process was aborted due to missing flat file.", Status(form))
            form.Close()
        End Using
        Assert.Equal({"Can't find the specified Award file"}, File.ReadAllLines(Path.Combine(dir, "error.log")))
        Assert.False(File.Exists(Path.Combine(dir, "out.xml")))
    End Sub

    <Fact>
    Public Sub CancelYesStopsTheRunPartWay()
        ' Three thousand students keep the load running long enough for the cancel to land part
        ' way through. The other four files are empty.
        Dim ids = Enumerable.Range(1, 3000).Select(Function(i) Student(i.ToString)).ToArray
        Dim dir As String = ""
        Dim caption As String = Nothing
        ' Once the bar covers the Student box, the button is clicked and the question answered Yes.
        Using WhenOpen(Function(f) TypeOf f Is Global.STARR2014.STARR2014 AndAlso Not Box(f, "txtStudentFile").Visible,
                       Sub(f)
                           caption = Box(f, "btnGo").Text
                           Using WhenOpen(Function(m) m.Text = "Cancel",
                                          Sub(m) m.Controls.OfType(Of Button).Single(Function(b) b.Text = "Yes").PerformClick())
                               CType(Box(f, "btnGo"), Button).PerformClick()
                           End Using
                       End Sub)
            ' The outer timer is started before Go, because Go returns only after the run has
            ' ended. The row count is queried before Close, since Close removes the database.
            Using form = Go(dir, ids, {}, {}, {}, {})
                Assert.Equal("Cancel", caption)
                Assert.Equal("Operation canceled by user.", Status(form))
                Assert.InRange(CInt(Query("SELECT COUNT(*) FROM StudentFile")(0)), 1, ids.Length - 1)
                form.Close()
            End Using
        End Using
        Assert.False(File.Exists(Path.Combine(dir, "out.xml")))
        Assert.False(File.Exists(Path.Combine(dir, "err.xml")))
    End Sub

    <Fact>
    Public Sub HelpAboutShowsTitleAndVersionAndOkClosesIt()
        Dim shown As String = Nothing
        ' shown is read right after the menu click returns, so the about window is found, read and
        ' closed by the timer within that click.
        Using form As New Global.STARR2014.STARR2014, about = WhenOpen(Function(f) TypeOf f Is Global.STARR2014.frmAbout,
                                                                       Sub(f)
                                                                           shown = f.Text & "|" & Box(f, "lblTitle").Text & "|" & Box(f, "lblVersion").Text
                                                                           CType(Box(f, "btnOK"), Button).PerformClick()
                                                                       End Sub)
            form.Show()
            CType(CType(Box(form, "MenuStrip1"), MenuStrip).Items("HelpToolStripMenuItem"), ToolStripMenuItem).DropDownItems("mnuHelpAbout").PerformClick()
            ' The version label must equal the version of the form's own assembly.
            Assert.Equal("About STARR2014|STARR2014|Version " & GetType(Global.STARR2014.STARR2014).Assembly.GetName.Version.ToString, shown)
            Assert.Empty(Application.OpenForms.OfType(Of Global.STARR2014.frmAbout))
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SystemErrorShowsTheExceptionAndCloseCopiesIt()
        Dim details As String = Nothing
        Dim dir As String = ""
        Using sysErr = WhenOpen(Function(f) TypeOf f Is Global.STARR2014.frmSysErr,
                                Sub(f)
                                    details = Box(f, "txtError").Text
                                    CType(Box(f, "btnClose"), Button).PerformClick()
                                End Sub),
              form = Go(dir, {Student("1")}, {}, {Session("1")}, {}, {Course("1")}, outputFile:=Path.Combine("missing", "out.xml"))
            form.Close()
        End Using
        Assert.Contains("Function: LoadObject", details)
        Assert.Contains("System.IO.DirectoryNotFoundException", details)
        Assert.Empty(Application.OpenForms.OfType(Of Global.STARR2014.frmSysErr))
        Assert.Equal(details, Clipboard.GetText)
    End Sub

End Class
