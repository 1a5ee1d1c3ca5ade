/*
 * Lists legal notes by passing the entity's STATUS string as pSTATUS to one stored procedure and
 * returning its rows.
 */
using System.Data;
using MySqlConnector;
using Entidad.General;

namespace Dao.General
{
    public class DaoTBL_LEGALES
    {
        public DataTable SP_GET_TBL_LEGALES(TBL_LEGALESEntidad parametros)
        {
            return Conexion.Consulta("SP_GET_TBL_LEGALES", CommandType.StoredProcedure,
                new MySqlParameter("pSTATUS", parametros.STATUS));
        }
    }
}
