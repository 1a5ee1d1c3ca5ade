/*
 * Lists and adds monthly promotions through two stored procedures. Listing returns the selected
 * rows, and adding returns "1" or the error's message.
 */
using System.Data;
using MySqlConnector;
using Entidad.General;

namespace Dao.General
{
    public class DaoTBL_PROMOCIONES_DEL_MES
    {
        public DataTable SP_GET_TBL_PROMOCIONES_DEL_MES(ParametrosTBL_PROMOCIONES_DEL_MESEntidad parametros)
        {
            // The entity's Sts is sent under the procedure's pSTATUS name.
            return Conexion.Consulta("SP_GET_TBL_PROMOCIONES_DEL_MES", CommandType.StoredProcedure,
                new MySqlParameter("pSTATUS", parametros.Sts));
        }

        public string SP_SET_INSERT_TBL_PROMOCIONES_DEL_MES(ParametrosTBL_PROMOCIONES_DEL_MESEntidad pBusqueda)
        {
            // Each property goes under the procedure's own parameter name, for example IdCatDet as
            // pID_CATALOGO_DET and NombreImg as pP_NOMBRE_IMG.
            return Conexion.Ejecuta("SP_SET_INSERT_TBL_PROMOCIONES_DEL_MES",
                new MySqlParameter("pID_CATALOGO_DET", pBusqueda.IdCatDet),
                new MySqlParameter("pP_NOMBRE_IMG", pBusqueda.NombreImg),
                new MySqlParameter("pP_NOMBRE_IMG_CONT", pBusqueda.NombreImgCont),
                new MySqlParameter("pP_TOOLTIP", pBusqueda.Tooltip),
                new MySqlParameter("pSTATUS", pBusqueda.Sts),
                new MySqlParameter("pUSUREG", pBusqueda.UsuReg));
        }
    }
}
