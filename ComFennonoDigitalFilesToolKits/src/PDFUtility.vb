''' <summary>
''' Plain data holders for document details, document validity fields and failed-check records. They
''' have no methods, and their public string fields start empty except Type and Version.
''' </summary>
Public Class FileDetail
    ''' <summary>
    ''' Type and Version have no initializer, so they start as Nothing rather than "".
    ''' </summary>
    Public Type, Version As String
    Public DocNo As String = ""
    Public FileName As String = ""

    Public DestYear As String = ""
    Public KeepYear As String = ""
    Public CreateYear As String = ""
    Public FilePath As String = ""
    Public DocYear As String = ""
End Class

Public Class DocValidity
    Public Volume As String = ""
    Public DocNo As String = ""
    Public FilePath As String = ""

    Public KeepYear As String = ""
    Public CreateYear As String = ""
    Public SignType As String = ""
    Public PdesDate As String = ""
    Public CheckDate As String = ""
    Public EnveVer As String = ""
    Public EnvelomentLen As String = ""
    Public OrgSignLen As String = ""
    Public PerSignLen As String = ""
    Public TdesLen As String = ""

    Public EnvelomentAlg As String = ""
    Public OrgSignAlog As String = ""
    Public PerSignAlog As String = ""
    Public TdesAlog As String = ""
    Public HashAlog As String = ""
End Class

''' <summary>
''' One failed check: the document number, the file and check item involved, and the error text.
''' </summary>
Public Class FailDoc
    Public DocNo As String = ""
    Public File As String = ""
    Public CheckItem As String = ""
    Public ErrorDesc As String = ""
End Class
