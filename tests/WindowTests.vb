Imports System.Data.SQLite

''' <summary>
''' Runs the main window the way a user does. Its settings and database live in the startup folder,
''' which the console runner makes this test's output folder.
''' </summary>
<Collection("Startup folder")>
Public Class WindowTests

    Private ReadOnly ConfigFile As String = Path.Combine(Application.StartupPath, "config.xml")
    Private ReadOnly DatabaseFile As String = Path.Combine(Application.StartupPath, "STARR.db")

    Private Shared Function Box(form As Form, name As String) As Control
        Return form.Controls.Find(name, True)(0)
    End Function

    <Fact>
    Public Sub StartReadsConfigAndCreatesTablesCloseSavesAndRemovesDatabase()
        File.WriteAllText(ConfigFile, "<config><SubmittingEntityCode>99999</SubmittingEntityCode><StudentFile>s.txt</StudentFile>" &
                          "<AwardFile>a.txt</AwardFile><SessionFile>e.txt</SessionFile><ProgramFile>p.txt</ProgramFile>" &
                          "<CourseFile>c.txt</CourseFile><XMLOutputFile>o.xml</XMLOutputFile><XMLErrorFile>x.xml</XMLErrorFile>" &
                          "<ErrorLog>l.log</ErrorLog><SplitOutputFile>True</SplitOutputFile><StudentsPerFile>7</StudentsPerFile>" &
                          "<Delimiter>|</Delimiter><InFieldDelimiter>,</InFieldDelimiter>" &
                          "<FileLoadDisplayFrequency>100</FileLoadDisplayFrequency><XMLLoadDisplayFrequency>10</XMLLoadDisplayFrequency></config>")
        File.Delete(DatabaseFile)

        Using form As New Global.STARR2014.STARR2014
            form.Show()

            Assert.Equal("99999", Box(form, "txtSubmittingEntityCode").Text)
            Assert.Equal("c.txt", Box(form, "txtCourseFile").Text)
            Assert.Equal("7", Box(form, "txtStudentsPerFile").Text)
            Assert.True(CType(Box(form, "chkSplit"), CheckBox).Checked)
            Assert.Equal(Application.StartupPath & "\2021_STARR_Schema.xsd", Box(form, "txtSchemaFile").Text)
            Assert.False(Box(form, "txtSchemaFile").Enabled)

            Dim tables As New List(Of String)
            Using cn As New SQLiteConnection("Data Source=" & DatabaseFile)
                cn.Open()
                Using cmd As New SQLiteCommand("SELECT name FROM sqlite_master WHERE type = 'table' AND name LIKE '%File' ORDER BY name", cn)
                    Using dr = cmd.ExecuteReader
                        Do While dr.Read
                            tables.Add(dr.GetString(0))
                        Loop
                    End Using
                End Using
            End Using
            Assert.Equal({"AwardFile", "CourseFile", "ProgramFile", "SessionFile", "StudentFile"}, tables)

            Box(form, "txtSubmittingEntityCode").Text = "12345"
            form.Close()
        End Using

        Assert.False(File.Exists(DatabaseFile))
        Dim saved As New Xml.XmlDocument
        saved.Load(ConfigFile)
        Assert.Equal("12345", saved.SelectSingleNode("/config/SubmittingEntityCode").InnerText)
        Assert.Equal("c.txt", saved.SelectSingleNode("/config/CourseFile").InnerText)
    End Sub

End Class
