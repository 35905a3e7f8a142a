''' <summary>
''' Class representing a single STARR file
''' </summary>
Public Class STARRClass

    Property SubmittingEntity As SubmittingEntityClass = Nothing
    Property Student As StudentClass = Nothing
    ReadOnly Property Errors As New List(Of String)
    ReadOnly Property ErrorCount As Integer
        Get
            Return _Errors.Count
        End Get
    End Property
    ''' <summary>
    ''' Get the XmlElement for the STARR.
    ''' </summary>
    ''' <param name="doc">The XmlDocument this Element will be added to.</param>
    Function GetXML(doc As Xml.XmlDocument, Optional HeadOnly As Boolean = False) As Xml.XmlElement
        Dim ret As Xml.XmlElement = doc.CreateElement("STARR")
        ' SubmittingEntity and Student start as Nothing and must be assigned before this call, or
        ' it throws. HeadOnly skips Student, so a header-only file needs only SubmittingEntity.
        ret.AppendChild(SubmittingEntity.GetXML(doc))
        If Not HeadOnly Then
            ret.AppendChild(Student.GetXML(doc))
        End If
        Return ret
    End Function
End Class
