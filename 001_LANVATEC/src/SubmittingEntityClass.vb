''' <summary>
''' Class representing a single Submitting Entity file
''' </summary>
Public Class SubmittingEntityClass
    ''' <summary>
    ''' This is the only data field. It is always written by GetXML, even when empty.
    ''' </summary>
    Property SubmittingEntityCode As String = ""
    ReadOnly Property Errors As New List(Of String)
    ReadOnly Property ErrorCount As Integer
        Get
            Return _Errors.Count
        End Get
    End Property
    Sub New()
    End Sub
    Sub New(SubmittingEntityCode As String)
        Me.SubmittingEntityCode = SubmittingEntityCode
    End Sub
    ''' <summary>
    ''' Builds a SubmittingEntity element with a single SubmittingEntityCode child. The returned
    ''' element must be appended by the caller.
    ''' </summary>
    Function GetXML(doc As Xml.XmlDocument) As Xml.XmlElement
        Dim ret As Xml.XmlElement = doc.CreateElement("SubmittingEntity")
        ret.AppendChild(doc.CreateElement("SubmittingEntityCode")).InnerText = SubmittingEntityCode
        Return ret
    End Function
End Class
