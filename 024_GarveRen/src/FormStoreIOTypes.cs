/*
 * A Windows Forms editor for the rows of tblSTORE_DynamicStoreIO. The constructor checks the user
 * ID and password through clsValidateUserPass and builds the controls only on success. Load copies
 * the table into the grid. Save walks the grid, inserting each row that has no ID and then
 * updating every row by its ID. Delete removes the selected row by its ID and closes the form.
 * Each handler opens its own SqlConnection from the connection string held in con, and clsGarveRen
 * and HighLevelDll let a caller open the form non-modally instead of through Program.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using System.Data.SqlClient;
using TFLicenceGeneralTools;


namespace GarveRen
{
   public partial class FormStoreIOTypes : DevComponents.DotNetBar.Office2007Form
    {
       public int User ;
    public string Pass ;
    /// <summary>
    /// Connection string used by every SqlConnection and SqlDataAdapter this form creates.
    /// </summary>
    public string con ;
   /// <summary>
   /// Version caption read in Load and appended to the window title.
   /// </summary>
   public string strVersion;
       
        /// <summary>
        /// On a failed check InitializeComponent is skipped and Close is called, so callers test
        /// IsDisposed before showing the form.
        /// </summary>
        public FormStoreIOTypes(string connName, int User, string Pass)
        {
            bool isvalidauser;
            con = connName;
            isvalidauser = clsValidateUserPass.validateuserPassword(con, User, Pass);
            if (isvalidauser)
            {
        InitializeComponent();

    }
   else
   {
    MessageBox.Show("UserName or Password Is Incorrect","Invalid user Or Pass",MessageBoxButtons.OK,MessageBoxIcon.Error );
    this.Close();
   }
    }
        private void FormStoreIOTypes_Load(object sender, EventArgs e)
        {
            // When clsCheck.CheckIMS3 returns false, the close is posted with BeginInvoke, so it
            // runs after this Load handler has returned instead of inside it.
            if (clsCheck.CheckIMS3(con, true))
            {
                NorvivexShowVerion.Version clsV = new NorvivexShowVerion.Version();
                strVersion = clsV.VersionCaption("Norvivex3DynamicComments").ToString();
                this.Text = "انواع اسناد ورود و خروج انبار  نسخه :" + strVersion;
                DataSet DS1 = new DataSet();
                DataTable dt = new DataTable("DynamicComments");
                // Columns are selected in the grid's column order (ID, FType, IO, IsRelated,
                // Comments), and the loop below copies them by position, so both orders must stay
                // in step.
                SqlDataAdapter da = new SqlDataAdapter("SELECT [ID],[FType],[IO],[IsRelated],[Comments] FROM tblSTORE_DynamicStoreIO", con);
                da.Fill(dt);
                DS1.Tables.Add(dt);
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    // The grid starts with only its new-row placeholder, and Rows.Add inserts
                    // before it, so the added row has index i.
                    dataGridViewXIOType.Rows.Add();

                    dataGridViewXIOType.Rows[i].Cells[0].Value = dt.Rows[i].ItemArray[0];
                    dataGridViewXIOType.Rows[i].Cells[1].Value = dt.Rows[i].ItemArray[1];
                    dataGridViewXIOType.Rows[i].Cells[2].Value = dt.Rows[i].ItemArray[2];
                    dataGridViewXIOType.Rows[i].Cells[3].Value = dt.Rows[i].ItemArray[3];
                    dataGridViewXIOType.Rows[i].Cells[4].Value = dt.Rows[i].ItemArray[4];
                }
            }
            else
            {
                this.BeginInvoke(new MethodInvoker(CloseMe));
            }
        }

        private void CloseMe()
        {
            this.Close();
        }
        /// <summary>
        /// A row whose ColumnID cell is empty is new and is inserted first. Every row is then
        /// updated by the ID in its ColumnID cell.
        /// </summary>
        private void buttonXSave_Click(object sender, EventArgs e)
        {
            bool IO = false;
            bool IsRelated = false;
            bool saveFailed = false;
            int id = 0;   int MaxId=0;
            SqlConnection con2 = new SqlConnection(con);
            con2.Open();
            SqlCommand cmd =  con2.CreateCommand();
            foreach(DataGridViewRow rows in  dataGridViewXIOType.Rows)
            {
                // Rows whose FType cell is null or empty are skipped, which also skips the grid's
                // empty new-row placeholder.
                if (dataGridViewXIOType.Rows[rows.Index].Cells[1].Value != null)
                {
                    if (dataGridViewXIOType.Rows[rows.Index].Cells[1].Value.ToString() != "")
                    {

                        // Only rows whose ID cell is still empty reach this branch.
                        if (rows.Cells["ColumnID"].Value == null || rows.Cells["ColumnID"].Value == System.DBNull.Value)
                        {
                            // The row is inserted and its generated ID is read back. After this
                            // branch, the update below also runs against ID=MaxId.
                            MaxId = 0;
                            {
                                // If both check cells hold values and either one is empty text or
                                // DBNull, both are reset to false; for example IO=DBNull with
                                // IsRelated=true becomes false and false.
                                if (rows.Cells["ColumnIO"].Value != null)
                                    if (rows.Cells["ColumnIsRelated"].Value != null)
                                        if ((rows.Cells["ColumnIO"].Value.ToString() == "") || (rows.Cells["ColumnIsRelated"].Value.ToString() == "") || rows.Cells["ColumnIO"].Value == System.DBNull.Value || rows.Cells["ColumnIsRelated"].Value == System.DBNull.Value)
                                        {
                                            rows.Cells["ColumnIO"].Value = false;
                                            rows.Cells["ColumnIsRelated"].Value = false;

                                        }
                                if (rows.Cells["ColumnIO"].Value == null)
                                    IO = false;
                                else
                                        IO = (bool)rows.Cells["ColumnIO"].Value;

                                if (rows.Cells["ColumnIsRelated"].Value == null)
                                    IsRelated = false;
                                else
                                        IsRelated = (bool)rows.Cells["ColumnIsRelated"].Value;

                                // A failed insert is recorded and the loop moves on.
                                try
                                {
                                    string ST = rows.Cells["ColumnFType"].Value.ToString();
                                    // The Persian yeh is replaced by the Arabic yeh, and the cell
                                    // is rewritten so the grid shows the same text that is stored.
                                    ST = ST.Replace('ی', 'ي');
                                    rows.Cells["ColumnFType"].Value = (ST);
                                    // The insert and SCOPE_IDENTITY run in one batch on the same
                                    // connection, so ExecuteScalar returns the ID generated by
                                    // this insert.
                                    cmd.CommandText = "Insert into tblSTORE_DynamicStoreIO ([FType],[IO],[IsRelated]) values(@FType, @IO, @IsRelated); SELECT CAST(SCOPE_IDENTITY() AS int)";
                                    cmd.Parameters.Clear();
                                    cmd.Parameters.AddWithValue("@FType", rows.Cells[1].Value.ToString());
                                    // The booleans are passed as the text "True" or "False".
                                    cmd.Parameters.AddWithValue("@IO", IO.ToString());
                                    cmd.Parameters.AddWithValue("@IsRelated", IsRelated.ToString());
                    MaxId = Convert.ToInt32(cmd.ExecuteScalar());
                    // With the new ID written into the grid, a second Save updates this row
                    // instead of inserting it again.
                    rows.Cells["ColumnID"].Value = MaxId;
                                }
                                catch
                                {
                                    // MaxId keeps the 0 set before the try, so the update below
                                    // then targets ID 0.
                                    saveFailed = true;
                                }
                            }

                        }
                        else
                        {
                            // The ID is read as a 16-bit value, so IDs above 32767 throw
                            // OverflowException.
                            id = Convert.ToInt16(dataGridViewXIOType.Rows[rows.Index].Cells["ColumnID"].Value);
                            // MaxId carries the row's existing ID into the shared update below.
                            MaxId = id;
                        }
                        if (rows.Cells["ColumnIO"].Value != null)
                            if (rows.Cells["ColumnIsRelated"].Value != null)
                                if ((rows.Cells["ColumnIO"].Value.ToString() == "") || (rows.Cells["ColumnIsRelated"].Value.ToString() == "") || rows.Cells["ColumnIO"].Value == System.DBNull.Value || rows.Cells["ColumnIsRelated"].Value == System.DBNull.Value)
                                {
                                    rows.Cells["ColumnIO"].Value = false;
                                    rows.Cells["ColumnIsRelated"].Value = false;

                                }
                        if (rows.Cells["ColumnIO"].Value == null)
                            IO = false;
                        else
                        {
                            if (!(bool)rows.Cells["ColumnIO"].Value)
                                IO = false;
                            else
                                IO = true;
;
                        }
                        if (rows.Cells["ColumnIsRelated"].Value == null)
                            IsRelated = false;
                        else
                        {
                            if (!(bool)rows.Cells["ColumnIsRelated"].Value)
                                IsRelated = false;
                            else
                                IsRelated = true;
                        }
                        // A failing row update is recorded. "Save Finished" is shown only when no
                        // statement failed.
                        try
                        {
                            string ST = rows.Cells["ColumnFType"].Value.ToString();
                            ST = ST.Replace('ی', 'ي');
                            rows.Cells["ColumnFType"].Value = (ST);
                                // Each update also sets Comments to null. MaxId, the ID of the
                                // inserted or existing row, is appended to the command text as a
                                // number.
                                cmd.CommandText = "update tblSTORE_DynamicStoreIO set [Comments]=null,[FType]=@FType,[IO]=@IO,[IsRelated]=@IsRelated where ID=" + MaxId;
                                // One SqlCommand serves every statement in the loop, so the
                                // previous statement's parameters are cleared first.
                                cmd.Parameters.Clear();
                                cmd.Parameters.AddWithValue("@FType", rows.Cells[1].Value.ToString());
                                cmd.Parameters.AddWithValue("@IO", IO.ToString());
                                cmd.Parameters.AddWithValue("@IsRelated", IsRelated.ToString());
                                cmd.ExecuteNonQuery();
                            }
                            catch
                            {
                                saveFailed = true;
                            }

                    }
                }
            }
            con2.Close();
            if (saveFailed)
                DevComponents.DotNetBar.MessageBoxEx.Show("Some rows could not be saved");
            else
                DevComponents.DotNetBar.MessageBoxEx.Show("Save Finished");
        }

        private void buttonXDelete_Click(object sender, EventArgs e)
        {
            int Id;
            // SelectedRows holds a row only when a whole row is selected, which in the grid's
            // default RowHeaderSelect mode means clicking its row header; otherwise answering Yes
            // does nothing.
            DialogResult r= DevComponents.DotNetBar.MessageBoxEx.Show("Are you sure?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
            if (r == System.Windows.Forms.DialogResult.Yes && dataGridViewXIOType.SelectedRows.Count > 0)
            {
                // Cell 0 is the hidden ID column. A row that has not been saved yet has a null ID,
                // and Convert.ToInt16(null) gives 0.
                Id = Convert.ToInt16(dataGridViewXIOType.SelectedRows[0].Cells[0].Value);
                try
                {
                    SqlConnection con2 = new SqlConnection(con);
                    con2.Open();
                    SqlCommand cmd = con2.CreateCommand();
                    cmd.CommandText = "DELETE from tblSTORE_DynamicStoreIO where ID=" + Id;
                    cmd.ExecuteNonQuery();
                    con2.Close();

                }
                catch
                {
                    MessageBox.Show("امکان حذف وجود ندارد");
                }
                // The form closes after Yes, also after a failed delete; No leaves it open.
                this.Close();
            }
        }
}

    /// <summary>
    /// Opens the form non-modally after the same IsDisposed check that Program uses, and returns 0
    /// at once without waiting for the form to close.
    /// </summary>
    public class clsGarveRen  
    {
        public int Main(string sConnectionString, int iUsreID, string sPassword)
        {
            FormStoreIOTypes G = new FormStoreIOTypes(sConnectionString, iUsreID, sPassword);
            if (!G.IsDisposed)
                G.Show();
            return 0; 
        }
    }


        /// <summary>
        /// Host-facing entry point. It forwards to clsGarveRen.Main and returns that result, which
        /// is always 0.
        /// </summary>
        public class HighLevelDll
	{
        
		public int Main(string sConnectionString, int iUsreID, string sPassword)
		{
            clsGarveRen M = new clsGarveRen();

            return (M.Main(sConnectionString, iUsreID, sPassword));

            
		}
	}
}
