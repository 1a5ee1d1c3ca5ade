/*
 * Wraps DaoTBL_VENTAJAS_BENEFICIOS for one read and one insert. The read maps each returned
 * DataRow into a SalidaParametrosTBL_VENTAJAS_BENEFICIOSEntidad, with four integer columns and the
 * user, date and time columns kept as text. The insert takes that same output entity type rather
 * than the parameters type and passes it unchanged to the DAO.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using Entidad.General;
using Dao.General;



namespace Business
{
    public class BusinessTBL_VENTAJAS_BENEFICIOS
    {

        public List<SalidaParametrosTBL_VENTAJAS_BENEFICIOSEntidad> ListaTBL_VENTAJAS_BENEFICIOS(ParametrosTBL_VENTAJAS_BENEFICIOSEntidad parametros)
        {
            try
            {
                List<SalidaParametrosTBL_VENTAJAS_BENEFICIOSEntidad> consulta = new List<SalidaParametrosTBL_VENTAJAS_BENEFICIOSEntidad>();
                DataTable dt = new DaoTBL_VENTAJAS_BENEFICIOS().SP_GET_TBL_VENTAJAS_BENEFICIOS(parametros);

                // An empty result skips the mapping and returns the empty list.
                if (dt.Rows.Count >= 1)
                {
                    consulta = (from DataRow dr in dt.Rows
                                select new SalidaParametrosTBL_VENTAJAS_BENEFICIOSEntidad
                                {

                                    // ID_VENBEN, ID_TIPPRO, ID_FICHA_HISTORICA and STATUS are
                                    // converted with Convert.ToInt32 and throw on DBNull or on
                                    // non-numeric text. USUREG, FECHAREG and HORAREG stay strings,
                                    // so a DBNull in them becomes an empty string.
                                    ID_VENBEN = Convert.ToInt32(dr["ID_VENBEN"]),
                                    ID_TIPPRO = Convert.ToInt32(dr["ID_TIPPRO"]),
                                    ID_FICHA_HISTORICA = Convert.ToInt32(dr["ID_FICHA_HISTORICA"]),
                                    STATUS = Convert.ToInt32(dr["STATUS"]),
                                    USUREG = dr["USUREG"].ToString(),
                                    FECHAREG = dr["FECHAREG"].ToString(),
                                    HORAREG = dr["HORAREG"].ToString()
                                }).ToList();
                }
                return consulta;
            }
            catch (Exception ex)
            {
                // Failures reach the caller as a plain Exception with only the original message.
                throw new Exception(ex.Message);
            }
        }

        /// <summary>
        /// The DAO's string result is returned without inspection.
        /// </summary>
        public string SP_SET_INSERT_TBL_VENTAJAS_BENEFICIOS(SalidaParametrosTBL_VENTAJAS_BENEFICIOSEntidad pBusqueda)
        {
            return new DaoTBL_VENTAJAS_BENEFICIOS().SP_SET_INSERT_TBL_VENTAJAS_BENEFICIOS(pBusqueda);
        }

        
    }
}
