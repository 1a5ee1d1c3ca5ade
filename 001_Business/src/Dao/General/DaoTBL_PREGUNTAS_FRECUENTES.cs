/*
 * Lists frequent questions by passing the entity's STATUS string as pSTATUS to one stored
 * procedure and returning the rows it selects.
 */
using System.Data;
using MySqlConnector;
using Entidad.General;

namespace Dao.General
{
    public class DaoTBL_PREGUNTAS_FRECUENTES
    {
        public DataTable SP_GET_TBL_PREGUNTAS_FRECUENTES(TBL_PREGUNTAS_FRECUENTESEntidad parametros)
        {
            return Conexion.Consulta("SP_GET_TBL_PREGUNTAS_FRECUENTES", CommandType.StoredProcedure,
                new MySqlParameter("pSTATUS", parametros.STATUS));
        }
    }
}
