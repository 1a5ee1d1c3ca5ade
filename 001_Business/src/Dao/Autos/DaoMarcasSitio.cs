/*
 * Lists the site's car brands by calling one stored procedure, passing the caller's status as
 * pStatus.
 */
using System.Data;
using MySqlConnector;
using Entidad.Autos;

namespace Dao.Autos
{
    public class DaoMarcasSitio
    {
        public DataTable GetMarcasSitio(ParametrosMarcasSitioEntidad parametros)
        {
            return Conexion.Consulta("SP_GET_MarcasSitio", CommandType.StoredProcedure,
                new MySqlParameter("pStatus", parametros.Status));
        }
    }
}
