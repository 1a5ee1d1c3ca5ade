using System;
using MySqlConnector;
using Xunit;

// B5 changes the working directory, which the whole process shares.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Business.Tests
{
    /// <summary>
    /// Rows that a test stores straight into the database before it reads them through Business.
    /// </summary>
    static class BaseDatos
    {
        public static int Inserta(string sql, params object[] valores)
        {
            using (var cn = Dao.Conexion.Obtener())
            using (var cmd = new MySqlCommand(sql, cn))
            {
                for (int i = 0; i < valores.Length; i++)
                    cmd.Parameters.AddWithValue("@p" + i, valores[i]);
                cn.Open();
                cmd.ExecuteNonQuery();
                return (int)cmd.LastInsertedId;
            }
        }

        public static long Cuenta(string sql, params object[] valores)
        {
            using (var cn = Dao.Conexion.Obtener())
            using (var cmd = new MySqlCommand(sql, cn))
            {
                for (int i = 0; i < valores.Length; i++)
                    cmd.Parameters.AddWithValue("@p" + i, valores[i]);
                cn.Open();
                return Convert.ToInt64(cmd.ExecuteScalar());
            }
        }

        public static string Unico(string prefijo)
        {
            return prefijo + Guid.NewGuid().ToString("N").Substring(0, 12);
        }
    }
}
