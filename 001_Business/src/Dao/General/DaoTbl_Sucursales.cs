/*
 * Lists branches by status, and separately lists the states and zones that have branches, each
 * through its own stored procedure returning a DataTable.
 */
using System.Data;
using MySqlConnector;
using Entidad.General;

namespace Dao.General
{
    public class DaoTbl_Sucursales
    {
        public DataTable SP_GET_Tbl_Sucursales(ParametrosTbl_SucursalesEntidad parametros)
        {
            // Status is a string on the entity and is passed as it is under pStatus.
            return Conexion.Consulta("SP_GET_Tbl_Sucursales", CommandType.StoredProcedure,
                new MySqlParameter("pStatus", parametros.Status));
        }

        /// <summary>
        /// States that have a branch.
        /// </summary>
        public DataTable F_GET_Tbl_SucursalesEdos()
        {
            // Takes no parameters, so every call runs the same selection.
            return Conexion.Consulta("SP_GET_Tbl_SucursalesEdos", CommandType.StoredProcedure);
        }

        /// <summary>
        /// Zones that have an active branch.
        /// </summary>
        public DataTable F_GET_Tbl_ZONAS_Sucursales_Actuales()
        {
            return Conexion.Consulta("SP_GET_Tbl_ZONAS_Sucursales_Actuales", CommandType.StoredProcedure);
        }
    }
}
