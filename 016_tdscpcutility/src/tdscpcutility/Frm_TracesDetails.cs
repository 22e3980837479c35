/*
 * A Windows Forms dialog that loads one stored record of a user name, password and URL into three
 * text boxes, and writes edits back to the same store. A build-time flag picks the store: a local
 * database file through OleDb, or a server database through ODBC. Both paths read with the same
 * select before deciding how to write. On load the form reads the record. Saving re-reads the
 * record, runs one of two write statements depending on whether rows exist, shows a message,
 * reloads and exits the application.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Data.Odbc;
using System.Drawing;
using System.Net;
using System.Windows.Forms;
using App.Resources;

namespace tdscpcutility
{
    /// <summary>
    /// Both LoadSettings and button1_Click branch on the same flag, so a change to one store path
    /// usually needs the matching change in the other.
    /// </summary>
    public class Frm_TracesDetails : Form
    {
        /// <summary>
        /// Copied once from AppSettings when the form is created. False selects the OleDb file path
        /// and true selects the ODBC server path, and it does not change afterwards.
        /// </summary>
        private bool flag = AppSettings.odbcEnabled;

        /// <summary>
        /// Holds what the select returns. LoadSettings replaces it with a new set each time, while
        /// button1_Click fills into whichever set is current.
        /// </summary>
        private DataSet dataSet = new DataSet();

        private string configValue = ResourceLoader2.oy(11278);

        private CookieContainer cookieContainer;

        private HttpWebRequest webRequest;

        private HttpWebResponse webResponse;

        private string textValue1 = "";

        private string textValue2 = "";

        private string textValue3 = "";

        private byte[] dataBuffer;

        private string textValue4 = "";

        private string textValue5 = "";

        private string textValue6 = "";

        /// <summary>
        /// Built in the constructor from the startup folder, the period code and the period number,
        /// so each period has its own database file.
        /// </summary>
        private string databaseFile;

        /// <summary>
        /// Built from the configured server, path and period number, and used only on the ODBC
        /// path.
        /// </summary>
        private string odbcConnectionString;

        private IContainer components;

        private GroupBox groupBox1;

        private Button button2;

        private Button button1;

        private GroupBox groupBox2;

        private CheckBox checkBox1;

        private Label label3;

        private Label label2;

        private Label label1;

        private TextBox txt_url;

        private TextBox txt_password;

        private TextBox txt_username;

        /// <summary>
        /// Both connection values are computed before InitializeComponent, so they depend on
        /// AppSettings already being filled when the form is constructed.
        /// </summary>
        public Frm_TracesDetails()
        {
            this.databaseFile = System.Windows.Forms.Application.StartupPath + ResourceLoader2.oy(11606) + AppSettings.periodCode + ResourceLoader2.oy(11609) + AppSettings.periodNumber + ResourceLoader2.oy(11620);
            this.odbcConnectionString = ResourceLoader2.oy(11629) + AppSettings.databaseServer + ResourceLoader2.oy(11708) + AppSettings.databasePath + ResourceLoader2.oy(11721) + AppSettings.periodNumber + ResourceLoader2.oy(11756);
            this.InitializeComponent();
        }

        private void Frm_TracesDetails_Load(object sender, EventArgs e)
        {
            this.LoadSettings();
        }

        /// <summary>
        /// Doubles every single quote so a value can sit inside a quoted SQL literal. For example,
        /// O'Neil becomes O''Neil. It throws on null, but callers only pass trimmed TextBox text,
        /// which is never null.
        /// </summary>
        private static string EscapeSql(string value)
        {
            return value.Replace("'", "''");
        }

        /// <summary>
        /// Runs on the form's Load event and again after a save. It does not open the connection
        /// itself, because the data adapter opens and closes it around Fill.
        /// </summary>
        private void LoadSettings()
        {
            // A fresh set ensures the row check below sees only this read.
            this.dataSet = new System.Data.DataSet();
            if (!this.flag)
            {
                string value = ResourceLoader2.oy(8225) + this.databaseFile;
                System.Data.OleDb.OleDbConnection selectConnection = new System.Data.OleDb.OleDbConnection(value);
                string text = ResourceLoader2.oy(8395);

                System.Data.OleDb.OleDbCommand selectCommand = new System.Data.OleDb.OleDbCommand(text)
                {
                    Connection = selectConnection
                };
                new System.Data.OleDb.OleDbDataAdapter(selectCommand).Fill(this.dataSet);
                // The fields are copied only when the expected table exists and holds enough rows.
                // Otherwise the text boxes keep their current contents.
                if (this.dataSet.Tables.Count > (int)ResourceLoader.lt(13384) && this.dataSet.Tables[(int)ResourceLoader.lt(13388)].Rows.Count > (int)ResourceLoader.lt(13392))
                {
                    // On this path values go through Convert.ToString and Trim, so a DBNull field
                    // becomes an empty string and padding from fixed-width columns is removed.
                    this.txt_username.Text = Convert.ToString(this.dataSet.Tables[(int)ResourceLoader.lt(13396)].Rows[(int)ResourceLoader.lt(13400)][ResourceLoader2.oy(8602)]).Trim();
                    this.txt_password.Text = Convert.ToString(this.dataSet.Tables[(int)ResourceLoader.lt(13404)].Rows[(int)ResourceLoader.lt(13408)][ResourceLoader2.oy(8625)]).Trim();
                    this.txt_url.Text = Convert.ToString(this.dataSet.Tables[(int)ResourceLoader.lt(13412)].Rows[(int)ResourceLoader.lt(13416)][ResourceLoader2.oy(8648)]).Trim();
                    return;
                }
            }
            else
            {
                OdbcConnection selectConnection2 = new OdbcConnection(odbcConnectionString);
                OdbcCommand selectCommand2 = new OdbcCommand(ResourceLoader2.oy(8708))
                {
                    Connection = selectConnection2
                };
                new OdbcDataAdapter(selectCommand2).Fill(this.dataSet);
                if (this.dataSet.Tables.Count > (int)ResourceLoader.lt(13420) && this.dataSet.Tables[(int)ResourceLoader.lt(13424)].Rows.Count > (int)ResourceLoader.lt(13428))
                {
                    // Unlike the OleDb branch, values here are not trimmed, so any column padding
                    // shows in the boxes.
                    this.txt_username.Text = this.dataSet.Tables[(int)ResourceLoader.lt(13432)].Rows[(int)ResourceLoader.lt(13436)][ResourceLoader2.oy(8602)].ToString();
                    this.txt_password.Text = this.dataSet.Tables[(int)ResourceLoader.lt(13440)].Rows[(int)ResourceLoader.lt(13444)][ResourceLoader2.oy(8625)].ToString();
                    this.txt_url.Text = this.dataSet.Tables[(int)ResourceLoader.lt(13448)].Rows[(int)ResourceLoader.lt(13452)][ResourceLoader2.oy(8648)].ToString();
                }
            }
        }

        /// <summary>
        /// Save handler. Any exception, whether from the read, the open or the write, is caught at
        /// the end and shown with a prefix, and in that case the application stays open.
        /// </summary>
        private void button1_Click(object sender, EventArgs e)
        {
            try
            {
                if (!this.flag)
                {
                    string value = ResourceLoader2.oy(8225) + this.databaseFile;
                    System.Data.OleDb.OleDbConnection oleDbConnection = new System.Data.OleDb.OleDbConnection(value);
                    string text = ResourceLoader2.oy(8395);

                    System.Data.OleDb.OleDbCommand selectCommand = new System.Data.OleDb.OleDbCommand(text)
                    {
                        Connection = oleDbConnection
                    };
                    // Fill adds to the set already loaded by LoadSettings, so rows from that
                    // earlier read also count toward the row check below.
                    new System.Data.OleDb.OleDbDataAdapter(selectCommand).Fill(this.dataSet);
                    if (this.dataSet.Tables.Count > (int)ResourceLoader.lt(13456))
                    {
                        // Existing rows choose one statement template and no rows choose another.
                        // Both embed the three escaped, trimmed text box values.
                        if (this.dataSet.Tables[(int)ResourceLoader.lt(13460)].Rows.Count > (int)ResourceLoader.lt(13464))
                        {
                            string value2 = ResourceLoader2.oy(43074) + EscapeSql(this.txt_username.Text.Trim()) + ResourceLoader2.oy(43155) + EscapeSql(this.txt_password.Text.Trim()) + ResourceLoader2.oy(43186) + EscapeSql(this.txt_url.Text.Trim()) + ResourceLoader2.oy(36490);
                            System.Data.OleDb.OleDbCommand oleDbCommand = new System.Data.OleDb.OleDbCommand(value2, oleDbConnection);
                            // The adapter has left the connection closed after Fill, so it is
                            // opened here for the write.
                            if (oleDbConnection.State == System.Data.ConnectionState.Closed)
                            {
                                oleDbConnection.Open();
                            }
                            // The finally block closes the connection even when the write throws,
                            // and the exception then reaches the outer catch.
                            try
                            {
                                oleDbCommand.ExecuteNonQuery();
                            }
                            finally
                            {
                                oleDbConnection.Close();
                            }
                            // The same confirmation is shown whichever write ran.
                            System.Windows.Forms.MessageBox.Show(ResourceLoader2.oy(43211));
                        }
                        else
                        {
                            string value3 = ResourceLoader2.oy(43250) + EscapeSql(this.txt_username.Text.Trim()) + ResourceLoader2.oy(27142) + EscapeSql(this.txt_password.Text.Trim()) + ResourceLoader2.oy(27142) + EscapeSql(this.txt_url.Text.Trim()) + ResourceLoader2.oy(27202);
                            System.Data.OleDb.OleDbCommand oleDbCommand2 = new System.Data.OleDb.OleDbCommand(value3, oleDbConnection);
                            if (oleDbConnection.State == System.Data.ConnectionState.Closed)
                            {
                                oleDbConnection.Open();
                            }
                            try
                            {
                                oleDbCommand2.ExecuteNonQuery();
                            }
                            finally
                            {
                                oleDbConnection.Close();
                            }
                            System.Windows.Forms.MessageBox.Show(ResourceLoader2.oy(43211));
                        }
                    }
                }
                else
                {
                    // This path mirrors the OleDb branch step for step, using the ODBC connection
                    // string.
                    OdbcConnection odbcConnection = new OdbcConnection(odbcConnectionString);
                    string text = ResourceLoader2.oy(8708);

                    OdbcCommand odbcCommand = new OdbcCommand(text)
                    {
                        Connection = odbcConnection
                    };
                    new OdbcDataAdapter(odbcCommand).Fill(this.dataSet);
                    if (this.dataSet.Tables.Count > (int)ResourceLoader.lt(13532))
                    {
                        // The same row test picks the same two templates as the OleDb path.
                        if (this.dataSet.Tables[(int)ResourceLoader.lt(13536)].Rows.Count > (int)ResourceLoader.lt(13540))
                        {
                            string value5 = ResourceLoader2.oy(43074) + EscapeSql(this.txt_username.Text.Trim()) + ResourceLoader2.oy(43155) + EscapeSql(this.txt_password.Text.Trim()) + ResourceLoader2.oy(43186) + EscapeSql(this.txt_url.Text.Trim()) + ResourceLoader2.oy(36490);
                            OdbcCommand odbcCommand2 = new OdbcCommand(value5)
                            {
                                Connection = odbcConnection
                            };
                            if (odbcConnection.State == System.Data.ConnectionState.Closed)
                            {
                                odbcConnection.Open();
                            }
                            try
                            {
                                odbcCommand2.ExecuteNonQuery();
                            }
                            finally
                            {
                                odbcConnection.Close();
                            }
                            System.Windows.Forms.MessageBox.Show(ResourceLoader2.oy(43211));
                        }
                        else
                        {
                            string value6 = ResourceLoader2.oy(43250) + EscapeSql(this.txt_username.Text.Trim()) + ResourceLoader2.oy(27142) + EscapeSql(this.txt_password.Text.Trim()) + ResourceLoader2.oy(27142) + EscapeSql(this.txt_url.Text.Trim()) + ResourceLoader2.oy(27202);
                            OdbcCommand odbcCommand3 = new OdbcCommand(value6)
                            {
                                Connection = odbcConnection
                            };
                            if (odbcConnection.State == System.Data.ConnectionState.Closed)
                            {
                                odbcConnection.Open();
                            }
                            try
                            {
                                odbcCommand3.ExecuteNonQuery();
                            }
                            finally
                            {
                                odbcConnection.Close();
                            }
                            System.Windows.Forms.MessageBox.Show(ResourceLoader2.oy(43211));
                        }
                    }
                }
                // After a write, or when no table came back and nothing was written, the record is
                // reloaded and then the application exits, so the reload's only visible effect is
                // any exception it raises.
                this.LoadSettings();
                System.Windows.Forms.Application.Exit();
            }
            catch (System.Exception ex)
            {
                string value7 = ResourceLoader2.oy(43396) + ex.Message.ToString();
                System.Windows.Forms.MessageBox.Show(value7);
            }
        }

        /// <summary>
        /// Leaves without saving by ending the whole application, not just this form.
        /// </summary>
        private void button2_Click(object sender, EventArgs e)
        {
            System.Windows.Forms.Application.Exit();
        }

        /// <summary>
        /// Switches the password box between two configured mask characters, depending on the
        /// checkbox state.
        /// </summary>
        private void checkBox1_CheckedChanged(object sender, EventArgs e)
        {
            if (this.checkBox1.Checked)
            {
                this.txt_password.PasswordChar = (char)ResourceLoader.lt(13608);
                return;
            }
            this.txt_password.PasswordChar = (char)ResourceLoader.lt(13612);
        }

        /// <summary>
        /// Standard designer disposal: the components container is released only on explicit
        /// disposal, not during finalization.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. Every size, position, tab index and caption comes from the resource
        /// loaders. The only wiring is the two button clicks, the checkbox change and the form Load
        /// event that starts LoadSettings.
        /// </summary>
        private void InitializeComponent()
        {
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.button2 = new System.Windows.Forms.Button();
            this.button1 = new System.Windows.Forms.Button();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.checkBox1 = new System.Windows.Forms.CheckBox();
            this.label3 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.txt_url = new System.Windows.Forms.TextBox();
            this.txt_password = new System.Windows.Forms.TextBox();
            this.txt_username = new System.Windows.Forms.TextBox();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            base.SuspendLayout();
            this.groupBox1.Controls.Add(this.button2);
            this.groupBox1.Controls.Add(this.button1);
            this.groupBox1.Location = new System.Drawing.Point((int)ResourceLoader.lt(13616), (int)ResourceLoader.lt(13620));
            this.groupBox1.Name = ResourceLoader2.oy(18611);
            this.groupBox1.Size = new System.Drawing.Size((int)ResourceLoader.lt(13624), (int)ResourceLoader.lt(13628));
            this.groupBox1.TabIndex = (int)ResourceLoader.lt(13632);
            this.groupBox1.TabStop = (ResourceLoader.lt(13636) != 0);
            this.button2.Location = new System.Drawing.Point((int)ResourceLoader.lt(13640), (int)ResourceLoader.lt(13644));
            this.button2.Name = ResourceLoader2.oy(2937);
            this.button2.Size = new System.Drawing.Size((int)ResourceLoader.lt(13648), (int)ResourceLoader.lt(13652));
            this.button2.TabIndex = (int)ResourceLoader.lt(13656);
            this.button2.Text = ResourceLoader2.oy(11207);
            this.button2.UseVisualStyleBackColor = (ResourceLoader.lt(13660) != 0);
            this.button2.Click += new System.EventHandler(this.button2_Click);
            this.button1.Location = new System.Drawing.Point((int)ResourceLoader.lt(13664), (int)ResourceLoader.lt(13668));
            this.button1.Name = ResourceLoader2.oy(43413);
            this.button1.Size = new System.Drawing.Size((int)ResourceLoader.lt(13672), (int)ResourceLoader.lt(13676));
            this.button1.TabIndex = (int)ResourceLoader.lt(13680);
            this.button1.Text = ResourceLoader2.oy(43432);
            this.button1.UseVisualStyleBackColor = (ResourceLoader.lt(13684) != 0);
            this.button1.Click += new System.EventHandler(this.button1_Click);
            this.groupBox2.Controls.Add(this.checkBox1);
            this.groupBox2.Controls.Add(this.label3);
            this.groupBox2.Controls.Add(this.label2);
            this.groupBox2.Controls.Add(this.label1);
            this.groupBox2.Controls.Add(this.txt_url);
            this.groupBox2.Controls.Add(this.txt_password);
            this.groupBox2.Controls.Add(this.txt_username);
            this.groupBox2.Location = new System.Drawing.Point((int)ResourceLoader.lt(13688), (int)ResourceLoader.lt(13692));
            this.groupBox2.Name = ResourceLoader2.oy(18128);
            this.groupBox2.Size = new System.Drawing.Size((int)ResourceLoader.lt(13696), (int)ResourceLoader.lt(13700));
            this.groupBox2.TabIndex = (int)ResourceLoader.lt(13704);
            this.groupBox2.TabStop = (ResourceLoader.lt(13708) != 0);
            this.checkBox1.AutoSize = (ResourceLoader.lt(13712) != 0);
            this.checkBox1.Location = new System.Drawing.Point((int)ResourceLoader.lt(13716), (int)ResourceLoader.lt(13720));
            this.checkBox1.Name = ResourceLoader2.oy(43447);
            this.checkBox1.Size = new System.Drawing.Size((int)ResourceLoader.lt(13724), (int)ResourceLoader.lt(13728));
            this.checkBox1.TabIndex = (int)ResourceLoader.lt(13732);
            this.checkBox1.Text = ResourceLoader2.oy(43466);
            this.checkBox1.UseVisualStyleBackColor = (ResourceLoader.lt(13736) != 0);
            this.checkBox1.CheckedChanged += new System.EventHandler(this.checkBox1_CheckedChanged);
            this.label3.AutoSize = (ResourceLoader.lt(13740) != 0);
            this.label3.Location = new System.Drawing.Point((int)ResourceLoader.lt(13744), (int)ResourceLoader.lt(13748));
            this.label3.Name = ResourceLoader2.oy(3024);
            this.label3.Size = new System.Drawing.Size((int)ResourceLoader.lt(13752), (int)ResourceLoader.lt(13756));
            this.label3.TabIndex = (int)ResourceLoader.lt(13760);
            this.label3.Text = ResourceLoader2.oy(43493);
            this.label2.AutoSize = (ResourceLoader.lt(13764) != 0);
            this.label2.Location = new System.Drawing.Point((int)ResourceLoader.lt(13768), (int)ResourceLoader.lt(13772));
            this.label2.Name = ResourceLoader2.oy(2883);
            this.label2.Size = new System.Drawing.Size((int)ResourceLoader.lt(13776), (int)ResourceLoader.lt(13780));
            this.label2.TabIndex = (int)ResourceLoader.lt(13784);
            this.label2.Text = ResourceLoader2.oy(43508);
            this.label1.AutoSize = (ResourceLoader.lt(13788) != 0);
            this.label1.Location = new System.Drawing.Point((int)ResourceLoader.lt(13792), (int)ResourceLoader.lt(13796));
            this.label1.Name = ResourceLoader2.oy(2847);
            this.label1.Size = new System.Drawing.Size((int)ResourceLoader.lt(13800), (int)ResourceLoader.lt(13804));
            this.label1.TabIndex = (int)ResourceLoader.lt(13808);
            this.label1.Text = ResourceLoader2.oy(43525);
            this.txt_url.Location = new System.Drawing.Point((int)ResourceLoader.lt(13812), (int)ResourceLoader.lt(13816));
            this.txt_url.MaxLength = (int)ResourceLoader.lt(13820);
            this.txt_url.Name = ResourceLoader2.oy(43538);
            this.txt_url.ReadOnly = (ResourceLoader.lt(13824) != 0);
            this.txt_url.Size = new System.Drawing.Size((int)ResourceLoader.lt(13828), (int)ResourceLoader.lt(13832));
            this.txt_url.TabIndex = (int)ResourceLoader.lt(13836);
            this.txt_password.Location = new System.Drawing.Point((int)ResourceLoader.lt(13840), (int)ResourceLoader.lt(13844));
            this.txt_password.MaxLength = (int)ResourceLoader.lt(13848);
            this.txt_password.Name = ResourceLoader2.oy(43551);
            this.txt_password.PasswordChar = (char)ResourceLoader.lt(13852);
            this.txt_password.Size = new System.Drawing.Size((int)ResourceLoader.lt(13856), (int)ResourceLoader.lt(13860));
            this.txt_password.TabIndex = (int)ResourceLoader.lt(13864);
            this.txt_username.Location = new System.Drawing.Point((int)ResourceLoader.lt(13868), (int)ResourceLoader.lt(13872));
            this.txt_username.MaxLength = (int)ResourceLoader.lt(13876);
            this.txt_username.Name = ResourceLoader2.oy(43574);
            this.txt_username.Size = new System.Drawing.Size((int)ResourceLoader.lt(13880), (int)ResourceLoader.lt(13884));
            this.txt_username.TabIndex = (int)ResourceLoader.lt(13888);
            base.AutoScaleDimensions = new System.Drawing.SizeF(ResourceLoader.zp(13892), ResourceLoader.zp(13896));
            base.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            base.ClientSize = new System.Drawing.Size((int)ResourceLoader.lt(13904), (int)ResourceLoader.lt(13908));
            base.Controls.Add(this.groupBox1);
            base.Controls.Add(this.groupBox2);
            base.Name = ResourceLoader2.oy(43593);
            base.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = ResourceLoader2.oy(43628);
            base.Load += new System.EventHandler(this.Frm_TracesDetails_Load);
            this.groupBox1.ResumeLayout((ResourceLoader.lt(13916) != 0));
            this.groupBox2.ResumeLayout((ResourceLoader.lt(13920) != 0));
            this.groupBox2.PerformLayout();
            base.ResumeLayout((ResourceLoader.lt(13924) != 0));
        }
    }
}
