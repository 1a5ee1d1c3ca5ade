namespace Entidad.General
{
    /// <summary>
    /// An open job posting in the list.
    /// </summary>
    public class VacantesEntidad
    {
        public string FechaReg { get; set; }
        public string Puesto { get; set; }
        public string idvacante { get; set; }
        public string ZonaTrabajo { get; set; }
    }
}
