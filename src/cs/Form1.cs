/*
 * Shows publishers from pub.xml in the upper grid and, in the lower grid, the titles of whichever
 * publisher row is current, linked by a relation on pub_id. Load reads the file and builds the
 * relation. Cell moves and list changes on the publishers view then re-run the child display,
 * which remembers the row index and DataRow it last showed. The save button writes the whole
 * DataSet back over the same file.
 */
namespace WindowsApplication1 {
    using System;
    using System.Drawing;
    using System.ComponentModel;
    using System.Windows.Forms;
    using System.Data;
    using System.Data.SqlClient;
    using System.Data.OleDb;

    public partial class Form1 : System.Windows.Forms.Form {

        [STAThread]
        public static void Main() {
            System.Windows.Forms.Application.Run(new Form1());
        }
        
        internal virtual System.Windows.Forms.DataGrid DataGrid2 {
            set {
                _DataGrid2 = value;
            }
            get {
                return _DataGrid2;
            }
        }
        
        /// <summary>
        /// Moving the Click handler from the old button to the new one keeps exactly one
        /// subscription, on whichever button is currently assigned, so a replaced button stops
        /// triggering the save.
        /// </summary>
        internal virtual System.Windows.Forms.Button btnWriteFile {
            set {
                if (_btnWriteFile != null) {
                    _btnWriteFile.Click -= new System.EventHandler(this.btnWriteFile_Click);
                }
                _btnWriteFile = value;
                if (_btnWriteFile != null) {
                    _btnWriteFile.Click += new System.EventHandler(this.btnWriteFile_Click);
                }
            }
            get {
                return _btnWriteFile;
            }
        }
        
        internal virtual System.Windows.Forms.DataGrid DataGrid1 {
            set {
                _DataGrid1 = value;
            }
            get {
                return _DataGrid1;
            }
        }
        
        public Form1() {
            this.Load += new System.EventHandler(this.Form1_Load);
            // The DataSet is created here, before Load can fire, because Form1_Load reads into it.
            this.DataSet11 = new System.Data.DataSet();
            // This call is required by the Windows Form Designer.
            InitializeComponent();
            
            // Add any constructor code after InitializeComponent call
        }
        
        // Form overrides dispose to clean up the component list.
        protected override void Dispose(bool disposing) {
            if (disposing) {
                if (components != null) {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }
        
        // Required by the Windows Form Designer
        private System.ComponentModel.Container components;
        
        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        private void InitializeComponent() {
            this.DataGrid1 = new System.Windows.Forms.DataGrid();
            this.btnWriteFile = new System.Windows.Forms.Button();
            this.DataGrid2 = new System.Windows.Forms.DataGrid();
            ((System.ComponentModel.ISupportInitialize)(this.DataGrid1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.DataGrid2)).BeginInit();
            this.SuspendLayout();
            //'DataGrid1
            //
            this.DataGrid1.DataMember = "";
            this.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText;
            this.DataGrid1.Location = new System.Drawing.Point(16, 16);
            this.DataGrid1.Name = "DataGrid1";
            this.DataGrid1.Size = new System.Drawing.Size(368, 120);
            this.DataGrid1.TabIndex = 0;
            //
            //'btnWriteFile
            //
            this.btnWriteFile.Location = new System.Drawing.Point(328, 280);
            this.btnWriteFile.Name = "btnWriteFile";
            this.btnWriteFile.Size = new System.Drawing.Size(56, 32);
            this.btnWriteFile.TabIndex = 2;
            this.btnWriteFile.Text = "保存";
            //
            //'DataGrid2
            //
            this.DataGrid2.DataMember = "";
            this.DataGrid2.HeaderForeColor = System.Drawing.SystemColors.ControlText;
            this.DataGrid2.Location = new System.Drawing.Point(16, 144);
            this.DataGrid2.Name = "DataGrid2";
            this.DataGrid2.Size = new System.Drawing.Size(368, 128);
            this.DataGrid2.TabIndex = 6;
            //
            //'Form1
            //
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 12);
            this.ClientSize = new System.Drawing.Size(392, 317);
            this.Controls.AddRange(new System.Windows.Forms.Control[] {
                    this.DataGrid2,
                    this.btnWriteFile,
                    this.DataGrid1});
            this.MaximizeBox = false;
            this.Name = "Form1";
            this.Text = "Form1";
            ((System.ComponentModel.ISupportInitialize)(this.DataGrid1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.DataGrid2)).EndInit();
            this.ResumeLayout(false);
        }
    
    #region 
        private void Form1_Load(object sender, System.EventArgs e)
        {
        //'XML形式ファイルからDataSet
        DataSet11.ReadXml( "pub.xml" );
        //'DataRelationを設定し
        pub_id_Rel = new DataRelation("出版物リスト",
            DataSet11.Tables["publishers"].Columns["pub_id"],
            DataSet11.Tables["titles"].Columns["pub_id"]);
        //'DataRelationのDataSetへの追加
        DataSet11.Relations.Add(pub_id_Rel);
        //DataGridにセットする
        DataGrid1.CurrentCellChanged += new EventHandler(Grid_CurrentCellChanged);
        DataGrid1.DataSource = DataSet11.Tables["publishers"];
        // Sorting or editing the publishers view raises ListChanged without moving the current
        // cell, so the same handler is hooked here to catch a different publisher sliding under
        // the current row index.
        DataSet11.Tables["publishers"].DefaultView.ListChanged += new ListChangedEventHandler(Grid_CurrentCellChanged);
        // Shows the first publisher's titles at start; with no publishers the call returns without
        // binding DataGrid2.
        DataGrid2_Disp(0);
        }
        //'生成された子供Viewを DataGrid2 に表示
        private void DataGrid2_Disp(int rownum)
        {
            // Guards the DefaultView indexer below against an index outside the view, for example
            // row 0 of an empty table.
            if (rownum < 0 || rownum >= DataSet11.Tables["publishers"].DefaultView.Count)
                return;
            DataView dataV = DataSet11.Tables["publishers"]
                      .DefaultView[rownum]
                      .CreateChildView(pub_id_Rel);
            DataGrid2.DataSource = dataV;
            // Both the index and the DataRow are kept so the change handler can tell a new
            // position apart from a different publisher at the same position.
            currentRow = rownum;
            currentPub = DataSet11.Tables["publishers"].DefaultView[rownum].Row;
        }
        
        //'DataGrid1のカレントセルか、その行の出版社が変われば（並べ替えなど）、
        //'DataGrid2に対応する子供（Title）Viewを表示
        private void Grid_CurrentCellChanged(object sender, EventArgs e)
        {
            DataView pubs = DataSet11.Tables["publishers"].DefaultView;
            // Example: row 2 is current and the user sorts by name; the index stays 2 but
            // pubs[2].Row is now another publisher, so the titles are redisplayed. The Count check
            // keeps pubs[currentRow] in range after rows are removed.
            if (currentRow != DataGrid1.CurrentCell.RowNumber
                || (currentRow < pubs.Count && pubs[currentRow].Row != currentPub))
                DataGrid2_Disp(DataGrid1.CurrentCell.RowNumber);
        }

        //'DataSet の出版物情報（pub.XML）を上書きする
        private void btnWriteFile_Click(object sender, System.EventArgs e)
        {
            // Overwrites pub.xml with the DataSet's current contents, replacing whatever the file
            // held before.
            DataSet11.WriteXml("pub.xml");
            Microsoft.VisualBasic.Interaction.MsgBox("ファイルに保存しました");
        }
    #endregion 
    }
}
