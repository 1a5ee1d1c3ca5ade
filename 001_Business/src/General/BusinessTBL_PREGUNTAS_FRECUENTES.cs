/*
 * Reads rows through DaoTBL_PREGUNTAS_FRECUENTES and maps each DataRow onto
 * TBL_PREGUNTAS_FRECUENTESEntidad, the same type the caller fills in as the query parameters. The
 * result is an empty list when no rows come back, and errors are rethrown as a plain Exception
 * with only the message.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using Entidad.General;
using Dao.General;




namespace Business.General
{
    public class BusinessTBL_PREGUNTAS_FRECUENTES
    {
        public List<TBL_PREGUNTAS_FRECUENTESEntidad> SP_GET_TBL_PREGUNTAS_FRECUENTES(TBL_PREGUNTAS_FRECUENTESEntidad parametros)
        {
            try
            {
                List<TBL_PREGUNTAS_FRECUENTESEntidad> consulta = new List<TBL_PREGUNTAS_FRECUENTESEntidad>();
                DataTable dt = new DaoTBL_PREGUNTAS_FRECUENTES().SP_GET_TBL_PREGUNTAS_FRECUENTES(parametros);

                // Zero rows returns the empty list rather than null.
                if (dt.Rows.Count >= 1)
                {
                    consulta = (from DataRow dr in dt.Rows
                                select new TBL_PREGUNTAS_FRECUENTESEntidad
                                {
                                    // All four columns are read as strings, so no cell here can
                                    // fail a numeric conversion and DBNull gives an empty string.
                                    // A column missing from the result still throws.
                                    ID_PREG_FREC = dr["ID_PREG_FREC"].ToString(),
                                    ID_FICHA_HISTORICA = dr["ID_FICHA_HISTORICA"].ToString(),
                                    PREGUNTA = dr["PREGUNTA"].ToString(),
                                    STATUS = dr["STATUS"].ToString(),
                                }).ToList();
                }
                return consulta;
            }
            catch (Exception ex)
            {
                // The original exception's type is lost; only its message survives.
                throw new Exception(ex.Message);
            }
        }
    }
}
