' Dialog for choosing an organisation by full name from an autocomplete list filled from the Orgs
' table; the constructor's name is shown first. Load caches the table in OrgTable. The OK button
' looks up the typed text in that same cached table, so the name must be loaded before OK can
' match. It closes with OK and sets OrgID only on an exact match; otherwise the dialog stays open.
Imports System.Windows.Forms

Public Class ChooseOrg
    Private acsc As New AutoCompleteStringCollection
    Private OrgTable As DataTable

    Sub New(ByVal OrgFullName As String)

        _OrgFullName = OrgFullName

        InitializeComponent()

    End Sub

    Private Sub ChooseOrg_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '讀取所有機關代碼表，加入到自動完整項目。
        OrgTable = DataAcess.CommonDB.ExecuteSelectQuery("Select OrgID,OrgCode,OrgFullName from Orgs")
        For i = 0 To OrgTable.Rows.Count - 1
            acsc.Add(OrgTable.Rows(i).Item("OrgFullName").ToString())
        Next

        '讀取預設機關全銜
        textBoxOrgFullName.AutoCompleteCustomSource = acsc
        textBoxOrgFullName.Text = _OrgFullName

    End Sub

    Private Sub button1_Click(sender As Object, e As EventArgs) Handles button1.Click
        ' Doubling single quotes keeps a name containing an apostrophe from breaking the filter
        ' expression.
        Dim rows() As DataRow = OrgTable.Select(String.Format("OrgFullName='{0}'", textBoxOrgFullName.Text.Replace("'", "''")))

        If rows.Length = 0 Then
            MessageBox.Show("請從清單選擇機關全銜", "系統提示",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ' If several rows share the same full name, the first match supplies the ID.
            _OrgID = Integer.Parse(rows(0)("OrgID").ToString)
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub
    Private _OrgID As Integer
    ReadOnly Property OrgID As Integer
        Get
            Return _OrgID
        End Get
    End Property
    Private _OrgFullName As String

    ''' <summary>
    ''' Returns the textbox's current text, not the constructor argument, so it reflects whatever
    ''' the user typed.
    ''' </summary>
    ReadOnly Property OrgFullName As String
        Get
            Return textBoxOrgFullName.Text
        End Get
    End Property

    Private Sub button2_Click(sender As Object, e As EventArgs) Handles button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
