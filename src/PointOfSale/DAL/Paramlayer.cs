/*
 * Every call builds its command on a new connection that the using block disposes before
 * returning, so nothing is shared between calls. The three public methods differ only in how they
 * execute: filling a DataTable, reading the first cell of the first row as text, or returning the
 * affected row count.
 */
using System;
using System.Data;
using System.Data.SqlClient;

namespace PointofSale.DAL
{
    /// <summary>
    /// The sale-flow dialogs' SQL with its values as parameters: @p0, @p1, ... take the values
    /// in the order given. Connects through Login.dbcon like Datalayer.
    /// </summary>
    public class Paramlayer
    {
        SqlCommand command(SqlConnection con, string q, object[] values)
        {
            SqlCommand cmd = new SqlCommand(q, con);
            for (int i = 0; i < values.Length; i++)
            {
                // Null becomes DBNull.Value because ADO.NET treats a parameter whose Value is null
                // as not supplied and rejects the command.
                cmd.Parameters.AddWithValue("@p" + i, values[i] ?? DBNull.Value);
            }
            return cmd;
        }

        public DataTable dts(string q, params object[] values)
        {
            using (SqlConnection con = new SqlConnection(Login.dbcon))
            {
                DataTable dt = new DataTable();
                // Fill opens and closes the connection itself, so no Open call is needed here.
                new SqlDataAdapter(command(con, q, values)).Fill(dt);
                return dt;
            }
        }

        public string excScalar(string q, params object[] values)
        {
            using (SqlConnection con = new SqlConnection(Login.dbcon))
            {
                con.Open();
                return Convert.ToString(command(con, q, values).ExecuteScalar());
            }
        }

        public int excQry(string q, params object[] values)
        {
            using (SqlConnection con = new SqlConnection(Login.dbcon))
            {
                con.Open();
                return command(con, q, values).ExecuteNonQuery();
            }
        }
    }
}
