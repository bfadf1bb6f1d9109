Namespace WindowsApplication1
Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private DataSet11 As New DataSet
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DataSet11.ReadXml("pub.xml")
        ActiveControl = txtFind
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        ' Doubling single quotes keeps an apostrophe in the name from ending the filter literal,
        ' and brackets around * % [ ] make them plain characters, not a pattern;
        ' empty input yields Like '%', matching every row.
        Dim view As New DataView(
            DataSet11.Tables("publishers"),
            "pub_name Like '" & Replace(System.Text.RegularExpressions.Regex.Replace(Trim(txtFind.Text), "[*%[\]]", "[$0]"), "'", "''") & "%'",
            "pub_name",
            DataViewRowState.CurrentRows)
        view.AllowDelete = True
        view.AllowEdit = True
        view.AllowNew = True

        DataGrid1.DataSource = view
    End Sub

    Private Sub btnWriteFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWriteFile.Click
        ' Edits made through the view change the shared table, so all of them are saved.
        DataSet11.WriteXml("pub.xml")
        MsgBox("ファイルに保存しました")
    End Sub

End Class
End Namespace
