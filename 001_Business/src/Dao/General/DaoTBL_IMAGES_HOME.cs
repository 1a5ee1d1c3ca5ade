/*
 * Reads, adds and changes home page image rows through four stored procedures. The listing and
 * both updates go through Conexion.Consulta and return a DataTable, so an update hands back
 * whatever rows its procedure selects. The insert goes through Conexion.Ejecuta and returns "1" or
 * an error message rather than throwing.
 */
using System.Data;
using MySqlConnector;
using Entidad.General;

namespace Dao.General
{
    public class DaoTBL_IMAGES_HOME
    {
        public DataTable SP_GET_TBL_IMAGES_HOME(ParametrosTBL_IMAGES_HOMEEntidad parametros)
        {
            // Only STATUS filters the list; the entity's other fields are ignored here.
            return Conexion.Consulta("SP_GET_TBL_IMAGES_HOME", CommandType.StoredProcedure,
                new MySqlParameter("pSTATUS", parametros.STATUS));
        }

        public string SP_SET_INSERT_TBL_IMAGES_HOME(ParametrosTBL_IMAGES_HOMEEntidad pBusqueda)
        {
            // ID_IMAGE_HOME is not sent, so the database assigns it.
            return Conexion.Ejecuta("SP_SET_INSERT_TBL_IMAGES_HOME",
                new MySqlParameter("pIH_NOMBRE_IMG", pBusqueda.IH_NOMBRE_IMG),
                new MySqlParameter("pSTATUS", pBusqueda.STATUS),
                new MySqlParameter("pUSUREG", pBusqueda.USUREG));
        }

        /// <summary>
        /// Changes the image's name and user; returns the updated row.
        /// </summary>
        public DataTable SP_SET_UPDATE_TBL_IMAGES_HOME(ParametrosTBL_IMAGES_HOMEEntidad pBusqueda)
        {
            return Conexion.Consulta("SP_SET_UPDATE_TBL_IMAGES_HOME", CommandType.StoredProcedure,
                new MySqlParameter("pID_IMAGE_HOME", pBusqueda.ID_IMAGE_HOME),
                new MySqlParameter("pIH_NOMBRE_IMG", pBusqueda.IH_NOMBRE_IMG),
                new MySqlParameter("pUSUREG", pBusqueda.USUREG));
        }

        /// <summary>
        /// Changes the image's status; returns the updated row.
        /// </summary>
        public DataTable SP_SET_UPDATE_TBL_IMAGES_HOME_STS(ParametrosTBL_IMAGES_HOMEEntidad pBusqueda)
        {
            // Only the id and status are sent, so the stored name and user stay as they are.
            return Conexion.Consulta("SP_SET_UPDATE_TBL_IMAGES_HOME_STS", CommandType.StoredProcedure,
                new MySqlParameter("pID_IMAGE_HOME", pBusqueda.ID_IMAGE_HOME),
                new MySqlParameter("pSTATUS", pBusqueda.STATUS));
        }
    }
}
