<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class STARR2014
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(STARR2014))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSubmittingEntityCode = New System.Windows.Forms.TextBox()
        Me.txtAwardFile = New System.Windows.Forms.TextBox()
        Me.txtStudentFile = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblStudentLabel = New System.Windows.Forms.Label()
        Me.txtProgramFile = New System.Windows.Forms.TextBox()
        Me.txtSessionFile = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtSchemaFile = New System.Windows.Forms.TextBox()
        Me.txtCourseFile = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnGo = New System.Windows.Forms.Button()
        Me.txtOutputFile = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.txtErrorLog = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.txtXMLErrorFile = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblStudentRows = New System.Windows.Forms.Label()
        Me.lblStudentErrors = New System.Windows.Forms.Label()
        Me.lblRows = New System.Windows.Forms.Label()
        Me.lblErrors = New System.Windows.Forms.Label()
        Me.lblAwardErrors = New System.Windows.Forms.Label()
        Me.lblAwardRows = New System.Windows.Forms.Label()
        Me.lblSessionErrors = New System.Windows.Forms.Label()
        Me.lblSessionRows = New System.Windows.Forms.Label()
        Me.lblProgramErrors = New System.Windows.Forms.Label()
        Me.lblProgramRows = New System.Windows.Forms.Label()
        Me.lblCourseErrors = New System.Windows.Forms.Label()
        Me.lblCourseRows = New System.Windows.Forms.Label()
        Me.lblValidationErrors = New System.Windows.Forms.Label()
        Me.lblValidationCount = New System.Windows.Forms.Label()
        Me.lblOutputCount = New System.Windows.Forms.Label()
        Me.lblOutputErrorCount = New System.Windows.Forms.Label()
        Me.lblTotalErrors = New System.Windows.Forms.Label()
        Me.chkSplit = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtStudentsPerFile = New System.Windows.Forms.TextBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(18, 66)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(174, 26)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Submitting Entity Code:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtSubmittingEntityCode
        '
        Me.txtSubmittingEntityCode.Location = New System.Drawing.Point(208, 62)
        Me.txtSubmittingEntityCode.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtSubmittingEntityCode.Name = "txtSubmittingEntityCode"
        Me.txtSubmittingEntityCode.Size = New System.Drawing.Size(139, 26)
        Me.txtSubmittingEntityCode.TabIndex = 1
        Me.txtSubmittingEntityCode.Text = "05216"
        '
        'txtAwardFile
        '
        Me.txtAwardFile.Location = New System.Drawing.Point(208, 240)
        Me.txtAwardFile.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtAwardFile.Name = "txtAwardFile"
        Me.txtAwardFile.Size = New System.Drawing.Size(592, 26)
        Me.txtAwardFile.TabIndex = 7
        Me.txtAwardFile.Text = "C:\Projects\LANVATEC\Data\STARR 2021 Award.txt"
        '
        'txtStudentFile
        '
        Me.txtStudentFile.Location = New System.Drawing.Point(208, 200)
        Me.txtStudentFile.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtStudentFile.Name = "txtStudentFile"
        Me.txtStudentFile.Size = New System.Drawing.Size(592, 26)
        Me.txtStudentFile.TabIndex = 5
        Me.txtStudentFile.Text = "C:\Projects\LANVATEC\Data\STARR 2021 Student.txt"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(18, 245)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(174, 26)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Award File:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblStudentLabel
        '
        Me.lblStudentLabel.Location = New System.Drawing.Point(18, 205)
        Me.lblStudentLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblStudentLabel.Name = "lblStudentLabel"
        Me.lblStudentLabel.Size = New System.Drawing.Size(174, 26)
        Me.lblStudentLabel.TabIndex = 4
        Me.lblStudentLabel.Text = "Student File:"
        Me.lblStudentLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtProgramFile
        '
        Me.txtProgramFile.Location = New System.Drawing.Point(208, 320)
        Me.txtProgramFile.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtProgramFile.Name = "txtProgramFile"
        Me.txtProgramFile.Size = New System.Drawing.Size(592, 26)
        Me.txtProgramFile.TabIndex = 11
        Me.txtProgramFile.Text = "C:\Projects\LANVATEC\Data\STARR 2021 Program.txt"
        '
        'txtSessionFile
        '
        Me.txtSessionFile.Location = New System.Drawing.Point(208, 280)
        Me.txtSessionFile.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtSessionFile.Name = "txtSessionFile"
        Me.txtSessionFile.Size = New System.Drawing.Size(592, 26)
        Me.txtSessionFile.TabIndex = 9
        Me.txtSessionFile.Text = "C:\Projects\LANVATEC\Data\STARR 2021 Session.txt"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(18, 325)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(174, 26)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Program File:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(18, 285)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(174, 26)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Session File:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtSchemaFile
        '
        Me.txtSchemaFile.Location = New System.Drawing.Point(208, 437)
        Me.txtSchemaFile.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtSchemaFile.Name = "txtSchemaFile"
        Me.txtSchemaFile.Size = New System.Drawing.Size(592, 26)
        Me.txtSchemaFile.TabIndex = 15
        Me.txtSchemaFile.Text = "C:\Projects\LANVATEC\Data\2021_STARR_Schema.xsd"
        '
        'txtCourseFile
        '
        Me.txtCourseFile.Location = New System.Drawing.Point(208, 360)
        Me.txtCourseFile.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtCourseFile.Name = "txtCourseFile"
        Me.txtCourseFile.Size = New System.Drawing.Size(592, 26)
        Me.txtCourseFile.TabIndex = 13
        Me.txtCourseFile.Text = "C:\Projects\LANVATEC\Data\STARR 2021 Course.txt"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(18, 442)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(174, 26)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Schema:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(18, 365)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(174, 26)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Course File:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnGo
        '
        Me.btnGo.Location = New System.Drawing.Point(970, 625)
        Me.btnGo.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(104, 45)
        Me.btnGo.TabIndex = 25
        Me.btnGo.Text = "Go"
        Me.btnGo.UseVisualStyleBackColor = True
        '
        'txtOutputFile
        '
        Me.txtOutputFile.Location = New System.Drawing.Point(208, 477)
        Me.txtOutputFile.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtOutputFile.Name = "txtOutputFile"
        Me.txtOutputFile.Size = New System.Drawing.Size(592, 26)
        Me.txtOutputFile.TabIndex = 17
        Me.txtOutputFile.Text = "C:\Projects\LANVATEC\Data\2021 STARR XML.xml"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(18, 482)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(174, 26)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "XML Output File:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 700)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(2, 0, 21, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1094, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 43
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(1071, 15)
        Me.lblStatus.Spring = True
        '
        'txtErrorLog
        '
        Me.txtErrorLog.Location = New System.Drawing.Point(208, 557)
        Me.txtErrorLog.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtErrorLog.Name = "txtErrorLog"
        Me.txtErrorLog.Size = New System.Drawing.Size(592, 26)
        Me.txtErrorLog.TabIndex = 21
        Me.txtErrorLog.Text = "C:\Projects\LANVATEC\Data\Error.log"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(18, 562)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(174, 26)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Error Log File:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape2, Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(1094, 722)
        Me.ShapeContainer1.TabIndex = 24
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape2
        '
        Me.LineShape2.Name = "LineShape2"
        Me.LineShape2.X1 = 2
        Me.LineShape2.X2 = 726
        Me.LineShape2.Y1 = 394
        Me.LineShape2.Y2 = 394
        '
        'LineShape1
        '
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 2
        Me.LineShape1.X2 = 726
        Me.LineShape1.Y1 = 84
        Me.LineShape1.Y2 = 84
        '
        'txtXMLErrorFile
        '
        Me.txtXMLErrorFile.Location = New System.Drawing.Point(208, 517)
        Me.txtXMLErrorFile.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtXMLErrorFile.Name = "txtXMLErrorFile"
        Me.txtXMLErrorFile.Size = New System.Drawing.Size(592, 26)
        Me.txtXMLErrorFile.TabIndex = 19
        Me.txtXMLErrorFile.Text = "C:\Projects\LANVATEC\Data\2021 STARR XML Error.xml"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(18, 522)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(174, 26)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "XML Error File:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblStudentRows
        '
        Me.lblStudentRows.Location = New System.Drawing.Point(825, 205)
        Me.lblStudentRows.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblStudentRows.Name = "lblStudentRows"
        Me.lblStudentRows.Size = New System.Drawing.Size(120, 26)
        Me.lblStudentRows.TabIndex = 28
        Me.lblStudentRows.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblStudentErrors
        '
        Me.lblStudentErrors.Location = New System.Drawing.Point(954, 205)
        Me.lblStudentErrors.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblStudentErrors.Name = "lblStudentErrors"
        Me.lblStudentErrors.Size = New System.Drawing.Size(120, 26)
        Me.lblStudentErrors.TabIndex = 29
        Me.lblStudentErrors.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRows
        '
        Me.lblRows.Location = New System.Drawing.Point(825, 169)
        Me.lblRows.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblRows.Name = "lblRows"
        Me.lblRows.Size = New System.Drawing.Size(120, 26)
        Me.lblRows.TabIndex = 26
        Me.lblRows.Text = "Rows"
        Me.lblRows.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblRows.Visible = False
        '
        'lblErrors
        '
        Me.lblErrors.Location = New System.Drawing.Point(954, 169)
        Me.lblErrors.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblErrors.Name = "lblErrors"
        Me.lblErrors.Size = New System.Drawing.Size(120, 26)
        Me.lblErrors.TabIndex = 27
        Me.lblErrors.Text = "Errors"
        Me.lblErrors.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblErrors.Visible = False
        '
        'lblAwardErrors
        '
        Me.lblAwardErrors.Location = New System.Drawing.Point(954, 245)
        Me.lblAwardErrors.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAwardErrors.Name = "lblAwardErrors"
        Me.lblAwardErrors.Size = New System.Drawing.Size(120, 26)
        Me.lblAwardErrors.TabIndex = 31
        Me.lblAwardErrors.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAwardRows
        '
        Me.lblAwardRows.Location = New System.Drawing.Point(825, 245)
        Me.lblAwardRows.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAwardRows.Name = "lblAwardRows"
        Me.lblAwardRows.Size = New System.Drawing.Size(120, 26)
        Me.lblAwardRows.TabIndex = 30
        Me.lblAwardRows.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSessionErrors
        '
        Me.lblSessionErrors.Location = New System.Drawing.Point(954, 285)
        Me.lblSessionErrors.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSessionErrors.Name = "lblSessionErrors"
        Me.lblSessionErrors.Size = New System.Drawing.Size(120, 26)
        Me.lblSessionErrors.TabIndex = 33
        Me.lblSessionErrors.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSessionRows
        '
        Me.lblSessionRows.Location = New System.Drawing.Point(825, 285)
        Me.lblSessionRows.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSessionRows.Name = "lblSessionRows"
        Me.lblSessionRows.Size = New System.Drawing.Size(120, 26)
        Me.lblSessionRows.TabIndex = 32
        Me.lblSessionRows.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblProgramErrors
        '
        Me.lblProgramErrors.Location = New System.Drawing.Point(954, 325)
        Me.lblProgramErrors.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblProgramErrors.Name = "lblProgramErrors"
        Me.lblProgramErrors.Size = New System.Drawing.Size(120, 26)
        Me.lblProgramErrors.TabIndex = 35
        Me.lblProgramErrors.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblProgramRows
        '
        Me.lblProgramRows.Location = New System.Drawing.Point(825, 325)
        Me.lblProgramRows.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblProgramRows.Name = "lblProgramRows"
        Me.lblProgramRows.Size = New System.Drawing.Size(120, 26)
        Me.lblProgramRows.TabIndex = 34
        Me.lblProgramRows.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCourseErrors
        '
        Me.lblCourseErrors.Location = New System.Drawing.Point(954, 365)
        Me.lblCourseErrors.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCourseErrors.Name = "lblCourseErrors"
        Me.lblCourseErrors.Size = New System.Drawing.Size(120, 26)
        Me.lblCourseErrors.TabIndex = 37
        Me.lblCourseErrors.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCourseRows
        '
        Me.lblCourseRows.Location = New System.Drawing.Point(825, 365)
        Me.lblCourseRows.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCourseRows.Name = "lblCourseRows"
        Me.lblCourseRows.Size = New System.Drawing.Size(120, 26)
        Me.lblCourseRows.TabIndex = 36
        Me.lblCourseRows.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblValidationErrors
        '
        Me.lblValidationErrors.Location = New System.Drawing.Point(954, 442)
        Me.lblValidationErrors.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblValidationErrors.Name = "lblValidationErrors"
        Me.lblValidationErrors.Size = New System.Drawing.Size(120, 26)
        Me.lblValidationErrors.TabIndex = 39
        Me.lblValidationErrors.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblValidationCount
        '
        Me.lblValidationCount.Location = New System.Drawing.Point(825, 442)
        Me.lblValidationCount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblValidationCount.Name = "lblValidationCount"
        Me.lblValidationCount.Size = New System.Drawing.Size(120, 26)
        Me.lblValidationCount.TabIndex = 38
        Me.lblValidationCount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblOutputCount
        '
        Me.lblOutputCount.Location = New System.Drawing.Point(825, 482)
        Me.lblOutputCount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblOutputCount.Name = "lblOutputCount"
        Me.lblOutputCount.Size = New System.Drawing.Size(120, 26)
        Me.lblOutputCount.TabIndex = 40
        Me.lblOutputCount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblOutputErrorCount
        '
        Me.lblOutputErrorCount.Location = New System.Drawing.Point(825, 522)
        Me.lblOutputErrorCount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblOutputErrorCount.Name = "lblOutputErrorCount"
        Me.lblOutputErrorCount.Size = New System.Drawing.Size(120, 26)
        Me.lblOutputErrorCount.TabIndex = 41
        Me.lblOutputErrorCount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTotalErrors
        '
        Me.lblTotalErrors.Location = New System.Drawing.Point(954, 562)
        Me.lblTotalErrors.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTotalErrors.Name = "lblTotalErrors"
        Me.lblTotalErrors.Size = New System.Drawing.Size(120, 26)
        Me.lblTotalErrors.TabIndex = 42
        Me.lblTotalErrors.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkSplit
        '
        Me.chkSplit.AutoSize = True
        Me.chkSplit.Location = New System.Drawing.Point(42, 635)
        Me.chkSplit.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkSplit.Name = "chkSplit"
        Me.chkSplit.Size = New System.Drawing.Size(148, 24)
        Me.chkSplit.TabIndex = 22
        Me.chkSplit.Text = "Split Output File"
        Me.chkSplit.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(204, 637)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(130, 25)
        Me.Label14.TabIndex = 23
        Me.Label14.Text = "Student Per File:"
        '
        'txtStudentsPerFile
        '
        Me.txtStudentsPerFile.Location = New System.Drawing.Point(344, 632)
        Me.txtStudentsPerFile.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtStudentsPerFile.Name = "txtStudentsPerFile"
        Me.txtStudentsPerFile.Size = New System.Drawing.Size(98, 26)
        Me.txtStudentsPerFile.TabIndex = 24
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(9, 3, 0, 3)
        Me.MenuStrip1.Size = New System.Drawing.Size(1094, 35)
        Me.MenuStrip1.TabIndex = 45
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileExit})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(57, 29)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Size = New System.Drawing.Size(144, 34)
        Me.mnuFileExit.Text = "E&xit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpAbout})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(67, 29)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(165, 34)
        Me.mnuHelpAbout.Text = "&About"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(208, 165)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(592, 29)
        Me.ProgressBar1.TabIndex = 44
        Me.ProgressBar1.Visible = False
        '
        'STARR2014
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1094, 722)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.txtStudentsPerFile)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.chkSplit)
        Me.Controls.Add(Me.lblTotalErrors)
        Me.Controls.Add(Me.lblOutputErrorCount)
        Me.Controls.Add(Me.lblOutputCount)
        Me.Controls.Add(Me.lblValidationErrors)
        Me.Controls.Add(Me.lblValidationCount)
        Me.Controls.Add(Me.lblCourseErrors)
        Me.Controls.Add(Me.lblCourseRows)
        Me.Controls.Add(Me.lblProgramErrors)
        Me.Controls.Add(Me.lblProgramRows)
        Me.Controls.Add(Me.lblSessionErrors)
        Me.Controls.Add(Me.lblSessionRows)
        Me.Controls.Add(Me.lblAwardErrors)
        Me.Controls.Add(Me.lblAwardRows)
        Me.Controls.Add(Me.lblErrors)
        Me.Controls.Add(Me.lblRows)
        Me.Controls.Add(Me.lblStudentErrors)
        Me.Controls.Add(Me.lblStudentRows)
        Me.Controls.Add(Me.txtXMLErrorFile)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtErrorLog)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.txtOutputFile)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.btnGo)
        Me.Controls.Add(Me.txtSchemaFile)
        Me.Controls.Add(Me.txtCourseFile)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtProgramFile)
        Me.Controls.Add(Me.txtSessionFile)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtAwardFile)
        Me.Controls.Add(Me.txtStudentFile)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblStudentLabel)
        Me.Controls.Add(Me.txtSubmittingEntityCode)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.Name = "STARR2014"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CEPI College Data Converter 2021"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSubmittingEntityCode As System.Windows.Forms.TextBox
    Friend WithEvents txtAwardFile As System.Windows.Forms.TextBox
    Friend WithEvents txtStudentFile As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblStudentLabel As System.Windows.Forms.Label
    Friend WithEvents txtProgramFile As System.Windows.Forms.TextBox
    Friend WithEvents txtSessionFile As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtSchemaFile As System.Windows.Forms.TextBox
    Friend WithEvents txtCourseFile As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnGo As System.Windows.Forms.Button
    Friend WithEvents txtOutputFile As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents txtErrorLog As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents txtXMLErrorFile As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblStudentRows As System.Windows.Forms.Label
    Friend WithEvents lblStudentErrors As System.Windows.Forms.Label
    Friend WithEvents lblRows As System.Windows.Forms.Label
    Friend WithEvents lblErrors As System.Windows.Forms.Label
    Friend WithEvents LineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents lblAwardErrors As System.Windows.Forms.Label
    Friend WithEvents lblAwardRows As System.Windows.Forms.Label
    Friend WithEvents lblSessionErrors As System.Windows.Forms.Label
    Friend WithEvents lblSessionRows As System.Windows.Forms.Label
    Friend WithEvents lblProgramErrors As System.Windows.Forms.Label
    Friend WithEvents lblProgramRows As System.Windows.Forms.Label
    Friend WithEvents lblCourseErrors As System.Windows.Forms.Label
    Friend WithEvents lblCourseRows As System.Windows.Forms.Label
    Friend WithEvents lblValidationErrors As System.Windows.Forms.Label
    Friend WithEvents lblValidationCount As System.Windows.Forms.Label
    Friend WithEvents lblOutputCount As System.Windows.Forms.Label
    Friend WithEvents lblOutputErrorCount As System.Windows.Forms.Label
    Friend WithEvents lblTotalErrors As System.Windows.Forms.Label
    Friend WithEvents chkSplit As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtStudentsPerFile As System.Windows.Forms.TextBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
End Class
