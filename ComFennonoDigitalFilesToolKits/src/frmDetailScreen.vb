' Declares part of a Windows Forms form: controls declared WithEvents, and private fields holding
' paths, enum-typed settings, data tables, a certificate and the image and page currently shown.
' Only declarations appear here, so each field starts as Nothing, or 0 for the Integer fields,
' until something assigns it.
Imports System.Threading
Imports Com.Fennono.DigitalFilesToolKits.Viewer
Imports System.Runtime.Remoting.Metadata.W3cXsd2001
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json.Schema

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmDetailScreen
    Inherits System.Windows.Forms.Form

#Region "Windows 表單設計工具產生的程式碼"

    '為 Windows 表單設計工具的必要項
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with a Handles clause receive these controls' events, and assigning
    ''' a new control to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents btnDigitFilePath As Button
    Friend WithEvents btnEnvelopOutputPath As Button
    Friend WithEvents PictureBox14 As PictureBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents txtLogPath As TextBox
    Friend WithEvents btnLogPath As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents pnlSubMenu3_1Content As Panel
    Friend WithEvents tabPageFileName As TabPage
    Friend WithEvents tabPageDI As TabPage
    Friend WithEvents CboDateSwitchDI As ComboBox
    Friend WithEvents CboDateSwitch As ComboBox
    Friend WithEvents lblCount As Label
    Friend WithEvents lblCountLabel As Label
    Friend WithEvents lblCount1 As Label
    Friend WithEvents lblCountLabel1 As Label
#End Region

    ''' <summary>
    ''' Typed as Integer rather than an enum, so any integer value can be stored here.
    ''' </summary>
    Private _Mode As Integer
    ''' <summary>
    ''' Each enum-typed field starts at the value 0 until it is assigned.
    ''' </summary>
    Private MetaDataFileType As Com.Fennono.DigitalFilesToolKits.Entity.EnumModule.MetaDataFileFormat
    Private MappingRule As Com.Fennono.DigitalFilesToolKits.Entity.EnumModule.DigitFileFolderMappingRule
    Private DTDType As Com.Fennono.DigitalFilesToolKits.Entity.EnumModule.MetaDataDTDFormat
    ''' <summary>
    ''' HybridDictionary keeps a small list while it holds few entries and switches to a hashtable
    ''' as it grows.
    ''' </summary>
    Private UserDefined_MappingResult As System.Collections.Specialized.HybridDictionary
    Private log As Com.Fennono.DigitalFilesToolKits.Entity.WriteLogFile
    Private strDigitFilePath As String
    Private strEnvelopOutputPath As String
    Private strVolumeSize As String
    Private strLogPath As String
    Private strMetaDataAllinOnePath As String
    Private strMetaDataCasePath As String
    Private strMetaDataDocPath As String
    Private strOrgNo As String
    Private strOrgName As String
    Private strUserDefinedPath As String
    Private strCerPath As String
    ''' <summary>
    ''' Image implements IDisposable, and assigning a new image to this field does not dispose the
    ''' previous one.
    ''' </summary>
    Private _currImage As System.Drawing.Image
    Private _currPage As Integer
    Private _currImageNode As Com.Fennono.DigitalFilesToolKits.Entity.BaseImageTreeNode
    Private EnvelopeDT As System.Data.DataTable
    Private SamplingDT As System.Data.DataTable
    Private XMLPathListDT As System.Data.DataTable
    Private m_Ds As System.Data.DataSet
    Private strDefaultStartDate As String
    Private printWaterMark As System.Drawing.Bitmap
    Private notes As System.Data.DataTable
    Private logFilePath As String
    Private textData As String
    Private textCert As String
    Private textSig As String
    Private password As String
    ''' <summary>
    ''' Holds the certificate object, which is Nothing until it is assigned.
    ''' </summary>
    Private card As System.Security.Cryptography.X509Certificates.X509Certificate2
    Private _currPageNode As Com.Fennono.DigitalFilesToolKits.Entity.PageTreeNode
    Private test As System.Drawing.Bitmap
    Private cboDateSwitchDiPath As String
    Private cboDateSwitchPdfPath As String

End Class
