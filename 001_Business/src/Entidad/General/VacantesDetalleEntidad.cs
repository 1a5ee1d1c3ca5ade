/*
 * Carries one job posting's columns, every one a string, the id included.
 */
namespace Entidad.General
{
    /// <summary>
    /// One job posting's detail; its idvacante selects the posting.
    /// </summary>
    public class VacantesDetalleEntidad
    {
        /// <summary>
        /// Being a string, it can carry any text to the lookup; the tests expect a value with extra
        /// SQL text to match no posting.
        /// </summary>
        public string idvacante { get; set; }
        public string Puesto { get; set; }
        public string DescPuesto { get; set; }
        public string Edad { get; set; }
        public string EdoCivil { get; set; }
        public string Sexo { get; set; }
        public string Escolaridad { get; set; }
        public string sPropuesto { get; set; }
        public string TContrato { get; set; }
        public string Experiencia { get; set; }
        public string ZonaTrabajo { get; set; }
        public string ConAdicionales { get; set; }
    }
}
