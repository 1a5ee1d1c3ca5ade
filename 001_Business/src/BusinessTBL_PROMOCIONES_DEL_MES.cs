/*
 * Reads and inserts rows through DaoTBL_PROMOCIONES_DEL_MES. The read turns each returned DataRow
 * into a SalidaTBL_PROMOCIONES_DEL_MESEntidad and puts a fixed base URL in front of both image
 * file names, so callers receive full image addresses rather than bare names. The insert passes
 * its parameters straight to the DAO and returns the DAO's string unchanged.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using Entidad.General;
using Dao.General;





namespace Business
{
    public class BusinessTBL_PROMOCIONES_DEL_MES
    {
        public List<SalidaTBL_PROMOCIONES_DEL_MESEntidad> SP_GET_TBL_PROMOCIONES_DEL_MES(ParametrosTBL_PROMOCIONES_DEL_MESEntidad parametros)
        {
            try
            {
                List<SalidaTBL_PROMOCIONES_DEL_MESEntidad> consulta = new List<SalidaTBL_PROMOCIONES_DEL_MESEntidad>();
                DataTable dt = new DaoTBL_PROMOCIONES_DEL_MES().SP_GET_TBL_PROMOCIONES_DEL_MES(parametros);

                // With zero rows the initial empty list is returned, never null.
                if (dt.Rows.Count >= 1)
                {
                    consulta = (from DataRow dr in dt.Rows
                                select new SalidaTBL_PROMOCIONES_DEL_MESEntidad
                                {
                                    // ID_PROMOCION, ID_CATALOGO_DET and STATUS go through
                                    // Convert.ToInt32, so a DBNull in any of them throws. The text
                                    // columns turn DBNull into an empty string, and for the two
                                    // image columns that leaves just the base URL.
                                    IdPromo = Convert.ToInt32(dr["ID_PROMOCION"]),
                                    IdCatDet = Convert.ToInt32(dr["ID_CATALOGO_DET"]),
                                    NombreImg = "http://203.0.113.10/Evtato/Images/promocion/" + dr["P_NOMBRE_IMG"].ToString(),
                                    NombreImgCont = "http://203.0.113.10/Evtato/Images/promocion/" + dr["P_NOMBRE_IMG_CONT"].ToString(),
                                    Tooltip = dr["P_TOOLTIP"].ToString(),
                                    Sts = Convert.ToInt32(dr["STATUS"]),
                                    UsuReg = dr["USUREG"].ToString(),
                                    FecReg = dr["FECHAREG"].ToString(),
                                    HorReg = dr["HORAREG"].ToString()
                                }).ToList();
                }
                return consulta;
            }
            catch (Exception ex)
            {
                // A missing column, a bad cast or a DAO error is rethrown as a plain Exception
                // holding only the message, without the original exception attached.
                throw new Exception(ex.Message);
            }
        }

        /// <summary>
        /// Does no validation or mapping; the DAO's return string goes back as is.
        /// </summary>
        public string SP_SET_INSERT_TBL_PROMOCIONES_DEL_MES(ParametrosTBL_PROMOCIONES_DEL_MESEntidad pBusqueda)
        {
            return new DaoTBL_PROMOCIONES_DEL_MES().SP_SET_INSERT_TBL_PROMOCIONES_DEL_MES(pBusqueda);
        }

    }
}
