/*
 * Wraps DaoTBL_IMAGES_HOME for one read and three writes. The read maps each returned DataRow into
 * a SalidaParametrosTBL_IMAGES_HOMEEntidad. The two update methods return the DAO's DataTable and
 * the insert returns its string, all passing the parameters through untouched.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using Entidad.General;
using Dao.General;



namespace Business.General
{
    public class BusinessTBL_IMAGES_HOME
    {
        public List<SalidaParametrosTBL_IMAGES_HOMEEntidad> SP_GET_TBL_IMAGES_HOME(ParametrosTBL_IMAGES_HOMEEntidad parametros)
        {
            try
            {
                List<SalidaParametrosTBL_IMAGES_HOMEEntidad> consulta = new List<SalidaParametrosTBL_IMAGES_HOMEEntidad>();
                DataTable dt = new DaoTBL_IMAGES_HOME().SP_GET_TBL_IMAGES_HOME(parametros);

                // No rows means the empty list is returned as is.
                if (dt.Rows.Count >= 1)
                {



                    consulta = (from DataRow dr in dt.Rows
                                select new SalidaParametrosTBL_IMAGES_HOMEEntidad
                                {

                                    // ID_IMAGE_HOME and STATUS go through Convert.ToInt32 and
                                    // throw on DBNull. IH_NOMBRE_IMG is kept as the bare stored
                                    // name, unlike the promotions mapper, which adds a base URL.
                                    ID_IMAGE_HOME = Convert.ToInt32(dr["ID_IMAGE_HOME"]),
                                    IH_NOMBRE_IMG = dr["IH_NOMBRE_IMG"].ToString(),
                                    STATUS =Convert.ToInt32(dr["STATUS"]),
                                    USUREG = dr["USUREG"].ToString(),
                                    FECHAREG = dr["FECHAREG"].ToString(),
                                    HORAREG = dr["HORAREG"].ToString()                                    
                                }).ToList();
                }
                return consulta;
            }
            catch (Exception ex)
            {
                // Any error is rethrown as a plain Exception with only its message.
                throw new Exception(ex.Message);
            }
        }

        /// <summary>
        /// Both update methods take the same parameter type and return whatever DataTable the DAO
        /// produces, with no mapping into entities.
        /// </summary>
        public DataTable SP_SET_UPDATE_TBL_IMAGES_HOME(ParametrosTBL_IMAGES_HOMEEntidad pBusqueda)
        {
            return new DaoTBL_IMAGES_HOME().SP_SET_UPDATE_TBL_IMAGES_HOME(pBusqueda);
        }
        public DataTable SP_SET_UPDATE_TBL_IMAGES_HOME_STS(ParametrosTBL_IMAGES_HOMEEntidad pBusqueda)
        {
            return new DaoTBL_IMAGES_HOME().SP_SET_UPDATE_TBL_IMAGES_HOME_STS(pBusqueda);
        }
       

        /// <summary>
        /// The DAO's string result comes back unchanged.
        /// </summary>
        public string SP_SET_INSERT_TBL_IMAGES_HOME(ParametrosTBL_IMAGES_HOMEEntidad pBusqueda)
        {
            return new DaoTBL_IMAGES_HOME().SP_SET_INSERT_TBL_IMAGES_HOME(pBusqueda);
        }
    }
}
