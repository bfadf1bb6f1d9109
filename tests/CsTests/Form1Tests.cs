/*
 * These xUnit tests run a shown Form1 against a copy of pub.xml in a new temp folder. That folder
 * is made the current directory, so the relative path pub.xml points at the copy. Grids are found
 * by control name, and the child grid's titles are read through the form's binding context. The
 * save test clicks the button while a timer closes the message box it opens. Dispose undoes the
 * directory change and deletes the folder.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using WindowsApplication1;
using Xunit;

public class Form1Tests : IDisposable {
    readonly string startFolder = Environment.CurrentDirectory;
    readonly string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
    readonly Form1 form = new Form1();

    public Form1Tests() {
        Directory.CreateDirectory(folder);
        File.Copy("pub.xml", Path.Combine(folder, "pub.xml"));
        Environment.CurrentDirectory = folder;
        form.Show();
    }

    DataGrid Grid(string name) {
        return (DataGrid)form.Controls[name];
    }

    string[] Titles() {
        DataGrid grid = Grid("DataGrid2");
        // The count comes from the binding manager for the grid's data source, so only the current
        // publisher's related titles are counted.
        int count = form.BindingContext[grid.DataSource].Count;
        return Enumerable.Range(0, count).Select(row => (string)grid[row, 0]).ToArray();
    }

    // Clicks the button and closes the message box that it shows; returns the message.
    string ClickAndCloseMessage(string button) {
        string message = null;
        // PerformClick blocks while the modal box is open, so this timer ticks inside that box's
        // message loop, polling every 50 ms until a second open form appears.
        var timer = new Timer { Interval = 50 };
        timer.Tick += delegate {
            Form box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f != form);
            if (box == null) return;
            timer.Stop();
            message = (string)box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(box);
            box.Close();
        };
        timer.Start();
        ((Button)form.Controls[button]).PerformClick();
        timer.Dispose();
        return message;
    }

    [Fact]
    public void StartShowsThePublishersAndTheTitlesOfTheFirst() {
        Assert.Equal(4, form.BindingContext[Grid("DataGrid1").DataSource].Count);
        Assert.Equal(new[] { "BU1032", "BU1111" }, Titles());
    }

    [Fact]
    public void MovingToAnotherPublisherShowsItsTitles() {
        Grid("DataGrid1").CurrentCell = new DataGridCell(2, 1);
        Assert.Equal(new[] { "PS2091" }, Titles());
        Grid("DataGrid1").CurrentCell = new DataGridCell(0, 0);
        Assert.Equal(new[] { "BU1032", "BU1111" }, Titles());
        // Sorting by name puts Brave New Books at the current row.
        ((DataTable)Grid("DataGrid1").DataSource).DefaultView.Sort = "pub_name";
        Assert.Equal(new[] { "PC8888" }, Titles());
    }

    [Fact]
    public void SaveWritesEditsOfBothGrids() {
        // Making the fourth publisher current fills DataGrid2 with its titles, so the edit at row
        // 0 lands on title TC7777.
        Grid("DataGrid1").CurrentCell = new DataGridCell(3, 0);
        Grid("DataGrid1")[3, 1] = "Gijutsu-Hyohron";
        Grid("DataGrid2")[0, 1] = "WinForms Guide";

        Assert.Equal("ファイルに保存しました", ClickAndCloseMessage("btnWriteFile"));

        var saved = new DataSet();
        saved.ReadXml("pub.xml");
        Assert.Equal("Gijutsu-Hyohron", saved.Tables["publishers"].Select("pub_id = '9901'")[0]["pub_name"]);
        Assert.Equal("WinForms Guide", saved.Tables["titles"].Select("title_id = 'TC7777'")[0]["title"]);
        // Checking for five titles confirms the save neither added nor dropped rows.
        Assert.Equal(5, saved.Tables["titles"].Rows.Count);
    }

    public void Dispose() {
        form.Dispose();
        // The folder is left as current directory first, since Windows will not delete a directory
        // that is still in use.
        Environment.CurrentDirectory = startFolder;
        Directory.Delete(folder, true);
    }
}
