namespace WindowsApplication1 {
    public partial class Form1 {
        private System.Windows.Forms.DataGrid _DataGrid1;
        private System.Windows.Forms.DataGrid _DataGrid2;
        private System.Windows.Forms.Button _btnWriteFile;
        private System.Data.DataSet DataSet11;
        private System.Data.DataRelation pub_id_Rel;
        private int currentRow;
        private System.Data.DataRow currentPub;
    }
}
