' Holds the state of an XML file object: type-wide settings (a rule collection, a resolver, a
' media hashtable, an extension list, a pincode, a certificate list and two hash providers) plus
' per-instance string collections, a dictionary of DIChecker results, schema exceptions,
' certificate arrays and two XmlDocument fields.
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Schema
Imports System.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography
Imports Com.Fennono.DigitalFilesToolKits.BaseFunction

Partial Public Class XMLFile

    ''' <summary>
    ''' Shared fields belong to the type, so a value set through one instance is seen by every
    ''' instance.
    ''' </summary>
    Public Shared rules As DataRuleCollection
    Public Shared _xmlResolver As myXmlResolver
    Public Shared mediaEnveFiles As Hashtable

    ''' <summary>
    ''' Entries are uppercase strings.
    ''' </summary>
    Public Shared settings() As String = {"DI", "XML", "PDF", "JPG", "JPEG", "MP3", "MPG", "AVI", "IGES", "DXF", "STEP", "TIF", "TIFF", "AVI", "WDL", "PNG", "ISF", "ODT", "ODS", "ODP", "ODG", "ODB", "ODF", "SVG", "WAV", "MPEG2", "MPEG3", "MPEG4", "MPG4", "MP4", "SI"}
    Public Shared pincode As String = ""
    ''' <summary>
    ''' Being shared, its contents persist across all XMLFile instances for the life of the
    ''' application domain.
    ''' </summary>
    Private Shared certThatChecked As New ArrayList

    Private Shared sha1CSP As New SHA1CryptoServiceProvider
    Private Shared sha2CSP As New SHA256CryptoServiceProvider

    Private _不符規定外部檔案集合 As New stringCollection
    Private _雜湊錯誤外部檔案集合 As New stringCollection
    Private _遺失外部檔案集合 As New stringCollection

    Private _違反原則集合 As New stringCollection
    Private _必要欄位未輸入集合 As New stringCollection
    Private _必要欄位輸入錯誤集合 As New stringCollection
    Private _必要欄位未輸入集合暫存 As New stringCollection
    Private _必要屬性未輸入集合 As New stringCollection
    Private _簽章錯誤元素ID集合 As New stringCollection
    Private _檔名錯誤集合 As New stringCollection



    Private _DI錯誤集合 As New Dictionary(Of String, DIChecker.DICheckResult)


    Private _ocspChecked As Boolean

    Private _signChecked As Boolean

    ''' <summary>
    ''' Stays Nothing until assigned.
    ''' </summary>
    Private _sexs As XmlSchemaException()



    Private _crs() As Cert

    Private _crsa() As Cert

    Private _xmlDocument As XmlDocument
    Private _origXmlDocument As XmlDocument

    Private _xMLFileTreeNode As XMLFileTreeNode
    Private _ReferenceNods As XmlNodeList

    Private _filePath As String





    Private _sp As BaseStreamProvider

    Public XMLType As String
    Private _lastDiFileName As New stringCollection
    ''' <summary>
    ''' ex starts as True, while meta starts as False.
    ''' </summary>
    Private ex As Boolean = True
    Private meta As Boolean

End Class
