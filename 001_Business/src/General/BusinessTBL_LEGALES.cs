/*
 * Reads rows through DaoTBL_LEGALES and maps each DataRow onto TBL_LEGALESEntidad, the same type
 * used for the query parameters. The caller gets an empty list when nothing matches. Any failure
 * is rethrown as a plain Exception carrying only its message.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using Entidad.General;
using Dao.General;




namespace Business.General
{
    public class BusinessTBL_LEGALES
    {

        public List<TBL_LEGALESEntidad> SP_GET_TBL_LEGALES(TBL_LEGALESEntidad parametros)
        {
            try
            {
                List<TBL_LEGALESEntidad> consulta = new List<TBL_LEGALESEntidad>();
                DataTable dt = new DaoTBL_LEGALES().SP_GET_TBL_LEGALES(parametros);

                // With zero rows the empty list created above is returned.
                if (dt.Rows.Count >= 1)
                {
                    consulta = (from DataRow dr in dt.Rows
                                select new TBL_LEGALESEntidad
                                {
                                    // Only ID_TIPO_PRODUCTO is converted to int, and it throws on
                                    // DBNull. ID_LEGAL, ID_FICHA_HISTORICA, STATUS and the date
                                    // and time fields stay text, where DBNull becomes an empty
                                    // string. CD_DESCRIPCION must be present in the result, or the
                                    // row indexer throws.
                                    ID_LEGAL = dr["ID_LEGAL"].ToString(),
                                    ID_FICHA_HISTORICA = dr["ID_FICHA_HISTORICA"].ToString(),
                                    ID_TIPO_PRODUCTO = Convert.ToInt32(dr["ID_TIPO_PRODUCTO"]),
                                    STATUS = dr["STATUS"].ToString(),
                                    USUREG = dr["USUREG"].ToString(),
                                    FECHAREG = dr["FECHAREG"].ToString(),
                                    HORAREG = dr["HORAREG"].ToString(),
                                    CD_DESCRIPCION = dr["CD_DESCRIPCION"].ToString(),
                                }).ToList();
                }
                return consulta;
            }
            catch (Exception ex)
            {
                // The rethrow keeps the message but not the original exception type.
                throw new Exception(ex.Message);
            }
        }


    }
}
