/*
 * Queries the Vacantes table through DaoVacantes with SQL text built here. Periodos lists the rows
 * with Sts = 1 for the fixed idempresa value, and Obtener_DetalleVacante returns the row for one
 * idvacante under the same idempresa value. Every column is mapped as text, so DBNull becomes an
 * empty string rather than an error. Any failure is rethrown as a plain Exception with only its
 * message.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;

using Entidad.General;
using Dao.General;




namespace Business.General
{
    public class BusinessVacantes
    {
        public List<VacantesEntidad> Periodos()
        {
            try
            {
                List<VacantesEntidad> consulta = new List<VacantesEntidad>();
                // The SELECT names exactly the four columns the mapping reads, so adding a
                // property also means adding its column here.
                DataTable dt = new DaoVacantes().ObtenerVacantes("SELECT FechaReg, Puesto, idvacante, ZonaTrabajo FROM Vacantes WHERE Sts = 1 And idempresa = 6 ");

                // With no matching rows the empty list is returned.
                if (dt.Rows.Count >= 1)
                {
                    consulta = (from DataRow dr in dt.Rows
                                select new VacantesEntidad
                                {
                                    FechaReg = dr["FechaReg"].ToString(),
                                    Puesto = dr["Puesto"].ToString(),
                                    idvacante = dr["idvacante"].ToString(),
                                    ZonaTrabajo = dr["ZonaTrabajo"].ToString()
                                }).ToList();
                }
                return consulta;
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

        }

        public List<VacantesDetalleEntidad> Obtener_DetalleVacante(VacantesDetalleEntidad parametros)
        {
            try
            {
                List<VacantesDetalleEntidad> consulta = new List<VacantesDetalleEntidad>();
                int idVacante;
                // idvacante arrives as text and must parse as an int. "15" yields a query ending
                // in idvacante = 15, while "15a" or an empty value returns the empty list without
                // querying. A null parametros throws, and the exception is rethrown below.
                if (!int.TryParse(parametros.idvacante, out idVacante))
                    return consulta;
                // SELECT * returns every column, but only the eleven below are read; each of them
                // must exist or the row indexer throws.
                DataTable dt = new DaoVacantes().ObtenerVacantes("SELECT * FROM Vacantes WHERE idempresa = 6 And idvacante = " + idVacante);

                if (dt.Rows.Count >= 1)
                {
                    consulta = (from DataRow dr in dt.Rows
                                select new VacantesDetalleEntidad
                                {
                                    // The SPropuesto column fills the sPropuesto property; every
                                    // other column shares its property's name.
                                    Puesto = dr["Puesto"].ToString(),
                                    DescPuesto = dr["DescPuesto"].ToString(),
                                    Edad = dr["Edad"].ToString(),
                                    EdoCivil = dr["EdoCivil"].ToString(),
                                    Sexo = dr["Sexo"].ToString(),
                                    Escolaridad = dr["Escolaridad"].ToString(),
                                    sPropuesto = dr["SPropuesto"].ToString(),
                                    TContrato = dr["TContrato"].ToString(),
                                    Experiencia = dr["Experiencia"].ToString(),
                                    ZonaTrabajo = dr["ZonaTrabajo"].ToString(),
                                    ConAdicionales =  dr["ConAdicionales"].ToString()
                                }).ToList();
                }
                return consulta;
            }
            catch (Exception ex)
            {
                // The rethrown Exception carries only the message of the failure.
                throw new Exception(ex.Message);
            }
        }


      
        
    }
}
