''' <summary>
''' Recod of a student's academic milestones.
''' </summary>
Public Class AcademicRecordClass
    Property AcademicAward As New List(Of AcademicAwardClass)
    Property AcademicSession As New List(Of AcademicSessionClass)
    ReadOnly Property Errors As New List(Of String)
    ReadOnly Property ErrorCount As Integer
        Get
            Return _Errors.Count
        End Get
    End Property
    ''' <summary>
    ''' Get the XmlElement for the record.
    ''' </summary>
    ''' <param name="doc">The XmlDocument this Element will be added to.</param>
    Function GetXML(doc As Xml.XmlDocument) As Xml.XmlElement
        Dim ret As Xml.XmlElement = doc.CreateElement("AcademicRecord")
        ' All awards are written before any session, whatever order they were added in, and each
        ' list keeps its own order. Empty lists give an empty AcademicRecord element.
        For Each aa In AcademicAward
            ret.AppendChild(aa.GetXML(doc))
        Next
        For Each a In AcademicSession
            ret.AppendChild(a.GetXML(doc))
        Next
        Return ret
    End Function
End Class
