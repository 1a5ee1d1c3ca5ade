using System.Data;

namespace Dao.General
{
    public class DaoVacantes
    {
        /// <summary>
        /// Runs the SQL text as given.
        /// </summary>
        public DataTable ObtenerVacantes(string sql)
        {
            return Conexion.Consulta(sql, CommandType.Text);
        }
    }
}
