''' <summary>
''' xUnit tests that drive Form1 through its named controls. Each test instance makes a random temp
''' folder, copies pub.xml into it, makes it the current directory and shows the form, so the
''' relative pub.xml paths used by the tests resolve to that copy; Dispose undoes all of this.
''' Search types into txtFind, clicks btnFind and reads back the rows the grid shows.
''' ClickAndCloseMessage catches the message box that a click opens.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly startFolder As String = Environment.CurrentDirectory
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly form As New Form1()

    Public Sub New()
        Directory.CreateDirectory(folder)
        File.Copy("pub.xml", Path.Combine(folder, "pub.xml"))
        ' This is set before Show, so relative paths already resolve to the temp folder when the
        ' form starts.
        Environment.CurrentDirectory = folder
        form.Show()
    End Sub

    Private ReadOnly Property DataGrid1 As DataGrid
        Get
            Return CType(form.Controls("DataGrid1"), DataGrid)
        End Get
    End Property

    Private Function Search(text As String) As List(Of String)
        form.Controls("txtFind").Text = text
        CType(form.Controls("btnFind"), Button).PerformClick()
        ' The count comes from the binding manager of the grid's data source, so it covers only
        ' the rows the search leaves visible.
        Dim count As Integer = form.BindingContext(DataGrid1.DataSource).Count
        ' Column 1 holds the publisher name.
        Return Enumerable.Range(0, count).Select(Function(row) CStr(DataGrid1(row, 1))).ToList()
    End Function

    ' Clicks the button and closes the message box that it shows; returns the message.
    Private Function ClickAndCloseMessage(button As String) As String
        Dim message As String = Nothing
        ' PerformClick blocks while the box is open, so a timer polls Application.OpenForms for
        ' any form other than the main one.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot form)
                If box Is Nothing Then Return
                timer.Stop()
                ' The text is read from the box's non-public msgbox_text field by reflection.
                message = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                box.Close()
            End Sub
        timer.Start()
        CType(form.Controls(button), Button).PerformClick()
        timer.Dispose()
        ' Stays Nothing if no box ever opened.
        Return message
    End Function

    <Fact>
    Public Sub StartLoadsPubXmlAndTakesTheFirstClick()
        ' Under Mono, leaving DataGrid1 before its first DataSource threw.
        form.Controls("btnFind").Focus()
        Assert.Equal(4, Search("").Count)
    End Sub

    <Fact>
    Public Sub SearchShowsPublishersWhoseNameStartsWithTheText()
        Assert.Equal({"Brave New Books", "New Age Press", "O'Reilly Japan", "技術評論社"}, Search(""))
        ' Surrounding spaces do not stop " New " from matching "New Age Press".
        Assert.Equal({"New Age Press"}, Search(" New "))
        Assert.Equal({"O'Reilly Japan"}, Search("O'"))
        ' "*" and "[" only match literally, so this gives no rows.
        Assert.Empty(Search("New*Age [Press"))
    End Sub

    <Fact>
    Public Sub SaveWritesEditsNewRowsAndDeletionsAndKeepsTheTitles()
        Search("")
        Dim rows As BindingManagerBase = form.BindingContext(DataGrid1.DataSource)
        DataGrid1(0, 1) = "Brave Old Books"
        ' Index 3 is the fourth name, 技術評論社, which is then absent after saving.
        rows.RemoveAt(3)
        rows.AddNew()
        DataGrid1(rows.Position, 0) = "9902"
        DataGrid1(rows.Position, 1) = "Kodansha"
        rows.EndCurrentEdit()

        Assert.Equal("ファイルに保存しました", ClickAndCloseMessage("btnWriteFile"))

        Dim saved As New DataSet()
        saved.ReadXml("pub.xml")
        Dim names = saved.Tables("publishers").Rows.Cast(Of DataRow)().Select(Function(row) CStr(row("pub_name")))
        Assert.Equal({"Brave Old Books", "Kodansha", "New Age Press", "O'Reilly Japan"}, names.OrderBy(Function(name) name))
        ' All five titles rows remain after the save.
        Assert.Equal(5, saved.Tables("titles").Rows.Count)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        Environment.CurrentDirectory = startFolder
        Directory.Delete(folder, True)
    End Sub
End Class
