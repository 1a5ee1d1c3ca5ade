/*
 * Lists benefits by status and adds one, each through its own stored procedure. The insert takes
 * the row type, but only the product type, record id, status and user are sent from it.
 */
using System.Data;
using MySqlConnector;
using Entidad.General;

namespace Dao.General
{
    public class DaoTBL_VENTAJAS_BENEFICIOS
    {
        public DataTable SP_GET_TBL_VENTAJAS_BENEFICIOS(ParametrosTBL_VENTAJAS_BENEFICIOSEntidad parametros)
        {
            return Conexion.Consulta("SP_GET_TBL_VENTAJAS_BENEFICIOS", CommandType.StoredProcedure,
                new MySqlParameter("pSTATUS", parametros.STATUS));
        }

        public string SP_SET_INSERT_TBL_VENTAJAS_BENEFICIOS(SalidaParametrosTBL_VENTAJAS_BENEFICIOSEntidad pBusqueda)
        {
            // ID_VENBEN and the registration date and time are not sent; failures come back as the
            // message string.
            return Conexion.Ejecuta("SP_SET_INSERT_TBL_VENTAJAS_BENEFICIOS",
                new MySqlParameter("pID_TIPPRO", pBusqueda.ID_TIPPRO),
                new MySqlParameter("pID_FICHA_HISTORICA", pBusqueda.ID_FICHA_HISTORICA),
                new MySqlParameter("pSTATUS", pBusqueda.STATUS),
                new MySqlParameter("pUSUREG", pBusqueda.USUREG));
        }
    }
}
