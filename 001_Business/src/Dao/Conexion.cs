using System;
using System.Configuration;
using System.Data;
using MySqlConnector;

namespace Dao
{
    /// <summary>
    /// Reaches the evtato database through the connection string "Evtato" of the site's config,
    /// and runs procedures and SQL text for the Dao classes.
    /// </summary>
    public static class Conexion
    {
        public static MySqlConnection Obtener()
        {
            return new MySqlConnection(ConfigurationManager.ConnectionStrings["Evtato"].ConnectionString);
        }

        /// <summary>
        /// Runs a procedure, or SQL text as given, and returns the rows it selects.
        /// </summary>
        public static DataTable Consulta(string comando, CommandType tipo, params MySqlParameter[] parametros)
        {
            using (var cn = Obtener())
            using (var cmd = new MySqlCommand(comando, cn) { CommandType = tipo })
            {
                cmd.Parameters.AddRange(parametros);
                var dt = new DataTable();
                new MySqlDataAdapter(cmd).Fill(dt);
                return dt;
            }
        }

        /// <summary>
        /// Runs a procedure that stores a row: "1" when stored, else the error's message.
        /// </summary>
        public static string Ejecuta(string procedimiento, params MySqlParameter[] parametros)
        {
            try
            {
                using (var cn = Obtener())
                using (var cmd = new MySqlCommand(procedimiento, cn) { CommandType = CommandType.StoredProcedure })
                {
                    cmd.Parameters.AddRange(parametros);
                    cn.Open();
                    cmd.ExecuteNonQuery();
                    return "1";
                }
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }
    }
}
