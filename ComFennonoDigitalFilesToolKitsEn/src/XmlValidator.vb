''' <summary>
''' Reads an XML file to its end with the given validation type, collecting each validation message
''' or read exception and clearing Success on any of them. Validate must run before Success or
''' GetErrorMsg are read; each call resets both.
''' </summary>
Public Class XmlValidator
    Dim m_success As Boolean = True
    Dim ErrorAl As New ArrayList

    ' Public property that you give your whole class
    Public ReadOnly Property Success() As Boolean
        Get
            Return m_success
        End Get
    End Property
    Public Sub Validate(ByVal filename As String, ByVal vt As System.Xml.ValidationType)
        Try
            Dim settings As New System.Xml.XmlReaderSettings()
            settings.ProhibitDtd = False
            settings.ValidationType = vt
            ' With a handler attached, errors and warnings both arrive here instead of throwing,
            ' so a warning also sets Success to False.
            AddHandler settings.ValidationEventHandler, _
                New Xml.Schema.ValidationEventHandler(AddressOf _
                Me.ValidationCallBack)
            ErrorAl.Clear()
            m_success = True
            Using reader As Xml.XmlReader = Xml.XmlReader.Create(filename, settings)

                Do While reader.Read
                Loop
            End Using

        Catch ex As Exception
            ' The XML file is not valid.

            ErrorAl.Add("Validation Error:" & ex.Message)
            m_success = False
        End Try
    End Sub

    Private Sub ValidationCallBack(ByVal sender As Object, ByVal e As System.Xml.Schema.ValidationEventArgs)
        ' The XML file is not valid.

        ErrorAl.Add("Validation Error:" & e.Message)
        m_success = False
    End Sub

    ''' <summary>
    ''' Each message ends with a newline; the result is empty when nothing was recorded.
    ''' </summary>
    Public Function GetErrorMsg() As String
        Dim ErrMsg As String = ""
        For Each ErrStr As String In ErrorAl
            ErrMsg = ErrMsg & ErrStr & vbNewLine
        Next
        Return ErrMsg
    End Function
 
End Class
