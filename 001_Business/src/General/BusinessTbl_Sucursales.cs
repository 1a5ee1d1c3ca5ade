/*
 * Reads three lists from DaoTbl_Sucursales: the full rows for the given parameters, an
 * ID_ESTADO/E_NOMBRE list and an ID_ZONA/Z_NOMBRE list. Each method makes its DAO call, maps every
 * DataRow into an entity and returns an empty list when nothing comes back. The last two lists
 * both use ParametrosEstadoZona, and each fills only its own pair of properties. Failures in any
 * of the three are rethrown as a plain Exception carrying just the message.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using Entidad.General;
using Dao.General;



namespace Business.General
{
    public class BusinessTbl_Sucursales
    {
       /// <summary>
       /// Uses the parameter type itself as the row entity, so one class carries both the filter
       /// and the results.
       /// </summary>
       public List<ParametrosTbl_SucursalesEntidad> SP_GET_Tbl_Sucursales(ParametrosTbl_SucursalesEntidad parametros)
        {
            try
            {
                List<ParametrosTbl_SucursalesEntidad> consulta = new List<ParametrosTbl_SucursalesEntidad>();
                DataTable dt = new DaoTbl_Sucursales().SP_GET_Tbl_Sucursales(parametros);

                // An empty table leaves the empty list as the result.
                if (dt.Rows.Count >= 1)
                {


                    consulta = (from DataRow dr in dt.Rows
                                select new ParametrosTbl_SucursalesEntidad
                                {
                                    // Only id_suc is numeric, and it throws on DBNull; the other
                                    // columns become strings, with DBNull giving an empty string.
                                    // Two property names differ from their columns: id_suc fills
                                    // IdSsuc and Cve_Suc fills CveSuc, so renaming either side
                                    // means updating this mapping.
                                    IdSsuc = Convert.ToInt32(dr["id_suc"]),
                                    Nom_suc = dr["Nom_suc"].ToString(),
                                    Domicilio_suc = dr["Domicilio_suc"].ToString(),
                                    Deleg_suc = dr["Deleg_suc"].ToString(),
                                    Zona_suc =dr["Zona_suc"].ToString(),
                                    Cp_suc = dr["Cp_suc"].ToString(),
                                    Edo_suc = dr["Edo_suc"].ToString(),
                                    Tel1_suc = dr["Tel1_suc"].ToString(),
                                    Tel2_suc = dr["Tel2_suc"].ToString(),
                                    Tel3_suc = dr["Tel3_suc"].ToString(),
                                    pVenta_suc = dr["pVenta_suc"].ToString(),
                                    Tipo_suc = dr["Tipo_suc"].ToString(),
                                    id_reg = dr["id_reg"].ToString(),
                                    Status = dr["Status"].ToString(),
                                    Usuario = dr["Usuario"].ToString(),
                                    FechaRegistro = dr["FechaRegistro"].ToString(),
                                    HoraRegistro = dr["HoraRegistro"].ToString(),
                                    UrlMapa = dr["UrlMapa"].ToString(),
                                    CveSuc = dr["Cve_Suc"].ToString()
                                }).ToList();
                }
                return consulta;
            }
            catch (Exception ex)
            {
                // The rethrow keeps only the message.
                throw new Exception(ex.Message);
            }
        }



       /// <summary>
       /// Takes no parameters. It fills only ID_ESTADO and E_NOMBRE, so ID_ZONA and Z_NOMBRE keep
       /// their defaults in these items.
       /// </summary>
       public List<ParametrosEstadoZona> F_GET_Tbl_SucursalesEdos()
       {
           try
           {
               List<ParametrosEstadoZona> consulta = new List<ParametrosEstadoZona>();
               DataTable dt = new DaoTbl_Sucursales().F_GET_Tbl_SucursalesEdos();

               if (dt.Rows.Count >= 1)
               {
                   consulta = (from DataRow dr in dt.Rows
                               select new ParametrosEstadoZona
                               {
                                   
                                   // ID_ESTADO is converted to int and throws on DBNull or on
                                   // non-numeric text.
                                   ID_ESTADO = Convert.ToInt32(dr["ID_ESTADO"]),
                                   E_NOMBRE = dr["E_NOMBRE"].ToString()                                   
                               }).ToList();
               }
               return consulta;
           }
           catch (Exception ex)
           {
               throw new Exception(ex.Message);
           }
       }



       /// <summary>
       /// Counterpart of F_GET_Tbl_SucursalesEdos for ID_ZONA and Z_NOMBRE; ID_ESTADO and E_NOMBRE
       /// keep their defaults in these items.
       /// </summary>
       public List<ParametrosEstadoZona> F_GET_Tbl_ZONAS_Sucursales_Actuales()
       {
           try
           {
               List<ParametrosEstadoZona> consulta = new List<ParametrosEstadoZona>();
               DataTable dt = new DaoTbl_Sucursales().F_GET_Tbl_ZONAS_Sucursales_Actuales();

               if (dt.Rows.Count >= 1)
               {
                   consulta = (from DataRow dr in dt.Rows
                               select new ParametrosEstadoZona
                               {

                                   // Unlike ID_ESTADO, ID_ZONA is kept as text, so a non-numeric
                                   // zone id passes through unchanged and a DBNull one becomes an
                                   // empty string.
                                   ID_ZONA = dr["ID_ZONA"].ToString(),
                                   Z_NOMBRE = dr["Z_NOMBRE"].ToString()
                               }).ToList();
               }
               return consulta;
           }
           catch (Exception ex)
           {
               // Errors surface as a plain Exception with the original message only.
               throw new Exception(ex.Message);
           }
       }


    }
}
