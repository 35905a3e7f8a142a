''' <summary>
''' Class representing a single student.
''' </summary>
Public Class StudentClass
    Property PersonalCore As PersonalCoreClass = Nothing
    Property StudentDemographics As StudentDemographicsClass = Nothing
    Property AcademicRecord As AcademicRecordClass = Nothing
    ReadOnly Property Errors As New List(Of String)
    ReadOnly Property ErrorCount As Integer
        Get
            Return _Errors.Count
        End Get
    End Property
    ''' <summary>
    ''' Get the XmlElement for the student.
    ''' </summary>
    ''' <param name="doc">The XmlDocument this Element will be added to.</param>
    Function GetXML(doc As Xml.XmlDocument) As Xml.XmlElement
        Dim ret As Xml.XmlElement = doc.CreateElement("Student")
        ' All three sections must be assigned, because any left as Nothing makes this throw. They
        ' are appended in this order, and that order is the element order in the output.
        ret.AppendChild(PersonalCore.GetXML(doc))
        ret.AppendChild(StudentDemographics.GetXML(doc))
        ret.AppendChild(AcademicRecord.GetXML(doc))
        Return ret
    End Function
End Class
