/*
 * Maps the DataTable that DaoMarcasSitio.GetMarcasSitio returns for the given parameters into a
 * list of SalidaMarcasSitioEntidad, one item per row, and gives back an empty list when no rows
 * come back.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Dao.Autos;
using Entidad.Autos;

namespace Business.Autos
{
    public class BusinessMarcasSitio
    {
        public List<SalidaMarcasSitioEntidad> SP_GET_MarcasSitio(ParametrosMarcasSitioEntidad parametros)
        {
            try
            {
                var consulta = new List<SalidaMarcasSitioEntidad>();
                var dt = new DaoMarcasSitio().GetMarcasSitio(parametros);
                if (dt.Rows.Count >= 1)
                {
                    consulta = (from DataRow dr in dt.Rows
                                select new SalidaMarcasSitioEntidad
                                {
                                    // The column is DescMarcaLocal while the property is
                                    // DesMarcLocal. A DBNull description becomes an empty string,
                                    // but a DBNull IdMarca makes Convert.ToInt32 throw.
                                    DesMarcLocal = dr["DescMarcaLocal"].ToString(),
                                    IdMarca = Convert.ToInt32(dr["IdMarca"])
                                }).ToList();
                }
                return consulta;
            }
            catch (Exception ex)
            {
                // Any failure is rethrown as a plain Exception that carries only the original
                // message.
                throw new Exception(ex.Message);
            }
        }
    }
}
