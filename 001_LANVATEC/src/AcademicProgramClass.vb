''' <summary>
''' Class representing the student's academic program (ex: Data Center Management AAS)
''' </summary>
Public Class AcademicProgramClass
    Property ProgramCIPCode As String = String.Empty
    Property AcademicProgramType As String = String.Empty
    Property AcademicProgramName As String = String.Empty
    ReadOnly Property Errors As New List(Of String)
    ReadOnly Property ErrorCount As Integer
        Get
            Return _Errors.Count
        End Get
    End Property

    Sub New()
    End Sub
    Sub New(ProgramCIPCode As String, AcademicProgramType As String, AcademicProgramName As String)
        Me.ProgramCIPCode = ProgramCIPCode
        Me.AcademicProgramType = AcademicProgramType
        Me.AcademicProgramName = AcademicProgramName
    End Sub
    ''' <summary>
    ''' Get the XmlElement for the program.
    ''' </summary>
    ''' <param name="doc">The XmlDocument this Element will be added to.</param>
    Function GetXML(doc As Xml.XmlDocument) As Xml.XmlElement
        Dim ret As Xml.XmlElement = doc.CreateElement("AcademicProgram")
        ' ProgramCIPCode is left out when empty, and it must not be Nothing or the length check
        ' throws. Type and name are always written, even when empty.
        If ProgramCIPCode.Length > 0 Then
            ret.AppendChild(doc.CreateElement("ProgramCIPCode")).InnerText = ProgramCIPCode
        End If
        ret.AppendChild(doc.CreateElement("AcademicProgramType")).InnerText = AcademicProgramType
        ret.AppendChild(doc.CreateElement("AcademicProgramName")).InnerText = AcademicProgramName
        Return ret
    End Function
End Class
