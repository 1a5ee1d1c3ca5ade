using System;
using MySqlConnector;
using Xunit;

// The applicant test changes the working directory, which the whole process shares.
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
            return Convert.ToInt32(Ejecuta(sql, valores, cmd => { cmd.ExecuteNonQuery(); return cmd.LastInsertedId; }));
        }

        public static long Cuenta(string sql, params object[] valores)
        {
            return Convert.ToInt64(Ejecuta(sql, valores, cmd => cmd.ExecuteScalar()));
        }

        private static object Ejecuta(string sql, object[] valores, Func<MySqlCommand, object> accion)
        {
            using (var cn = Dao.Conexion.Obtener())
            using (var cmd = new MySqlCommand(sql, cn))
            {
                for (int i = 0; i < valores.Length; i++)
                    cmd.Parameters.AddWithValue("@p" + i, valores[i]);
                cn.Open();
                return accion(cmd);
            }
        }

        public static string Unico(string prefijo)
        {
            return prefijo + Guid.NewGuid().ToString("N").Substring(0, 12);
        }
    }
}
