/*
 * Runs SQL text against one SQL Server connection that is built from a Configs.ini file in the
 * application folder. The static getDbs builds the connection string once, and each instance opens
 * its own connection from it. The query helpers share that connection: each calls opens(), runs
 * its command and closes again. The exception is byReader, which returns the reader while the
 * connection is still open.
 */
using System;
using System.Linq;
using System.Data;
using System.Windows.Forms;
using System.Data.SqlClient;
using System.IO;

namespace PointofSale.DAL
{
    class Companyinfo
    {

        /// <summary>
        /// Static fields are set before instance fields, so connection already holds getDbs' result
        /// when this field is set.
        /// </summary>
        private SqlConnection con = new SqlConnection(connection);
        private SqlCommand cmd;
        public static string connection = getDbs("");
        public static string getDbs(String dbName)
        {

            string dataS = "";
            string dataBs = dbName;
            string sqlUser = "sa";
            string sqlPassword = "";
            string conn = "";
            string Configcontent = "";
            try
            {
                // Any read or parse exception below is caught and turns the result into the
                // literal "NoFile" instead of a connection string.
                Configcontent = System.IO.File.ReadAllText(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Configs.ini"));
              
                String a = Configcontent;
                string[] Confg = a.Split('|');
                if (Configcontent.Contains('|'))
                {
                    int numberOf = 0;
                    numberOf = Configcontent.Split('|').Length - 1;
                    if (numberOf == 0)
                    {
                        dataS = Configcontent;
                        dataBs = "Dbaccounting";
                        sqlUser = "sa";
                        sqlPassword = "";
                    }
                    else
                    {
                        // Fields are server|database|user|password, so "srv|db|u|pw" gives Data
                        // Source=srv, Initial Catalog=db, User ID=u. With fewer than three bars,
                        // Confg[3] is out of range and the method returns "NoFile".
                        dataS = Confg[0].ToString();
                        dataBs = Confg[1].ToString();
                        sqlUser = Confg[2].ToString();
                        sqlPassword = Confg[3].ToString();
                        if (sqlPassword != "")
                        {
                            sqlPassword = sqlPassword.Replace("\r\n\r\n\r\n", "");
                        }

                    }
                }
                else
                {
                    // With no bar, the whole file is the server name and the catalog is the dbName
                    // argument.
                    dataS = Configcontent;
                }
                // Strips line breaks left over from the end of the file so they don't end up in
                // the password.
                sqlPassword = sqlPassword.Replace("\r\n", "");


                // An empty password switches to Windows integrated security, and sqlUser is then
                // ignored.
                if (sqlPassword == "")
                {
                    conn = "Data Source=" + dataS + ";Initial Catalog=" + dataBs + ";integrated security=SSPI;";
                }
                else
                {
                    conn = "Data Source=" + dataS + ";Initial Catalog=" + dataBs + ";Persist Security Info=True;User ID=" + sqlUser + ";password=" + sqlPassword + "";

                }
            }
            catch (Exception)
            {
                Configcontent = "";
                conn = "NoFile";
            }
            return conn;
        }
        
        public void opens()
        {
            // Closing first lets the shared connection be reused even if an earlier reader left it
            // open.
            if (con.State == System.Data.ConnectionState.Open)
                con.Close();
            con.Open();
        }
        public int intscalar(string s)
        {
            int i = 0;
            try
            {
                cmd = new SqlCommand();
                cmd.Connection = con;
                cmd.CommandText = s;
                opens();
                i = Convert.ToInt32(cmd.ExecuteScalar());
                con.Close();
            }
            catch (Exception ex)
            {
                // On failure the error is shown in a message box and 0 is returned, so callers
                // can't tell an error from a real 0.
                MessageBox.Show(ex.ToString());

            }
            return i;
        }
        public string excScalar(string s)
        {
            string i = "";
            try
            {
                cmd = new SqlCommand();
                cmd.Connection = con;
                cmd.CommandText = s;
                opens();
                i = Convert.ToString(cmd.ExecuteScalar());
                con.Close();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());

            }
            return i;
        }

        public SqlDataReader byReader(string query)
        {

            SqlDataReader reader = null;
            try
            {
                // The connection stays open so the caller can read; it is closed only by the next
                // opens() call on this instance.
                opens();
                SqlCommand sqlcmd = new SqlCommand(query, con);
                reader = sqlcmd.ExecuteReader();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }

            // Returns null if opening or executing failed.
            return reader;

        }

        public int excQry(string s)
        {
            int i = 0;
            try
            {
                cmd = new SqlCommand();
                cmd.Connection = con;
                cmd.CommandText = s;
                opens();
                // Returns the affected row count, or 0 after a shown error.
                i = cmd.ExecuteNonQuery();
                con.Close();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
            return i;
        }
        public DataTable dts(string q)
        {

            // Unlike the other helpers, this one has no catch, so exceptions reach the caller and
            // the connection stays open.
            opens();
            SqlDataAdapter da = new SqlDataAdapter(q, con);
            DataTable dt = new DataTable();
            da.Fill(dt);
            con.Close();

            return dt;
        }
    }
}
