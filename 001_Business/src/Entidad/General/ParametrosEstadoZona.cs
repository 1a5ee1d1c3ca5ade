namespace Entidad.General
{
    /// <summary>
    /// A state or a zone that has branches.
    /// </summary>
    public class ParametrosEstadoZona
    {
        public int ID_ESTADO { get; set; }
        public string E_NOMBRE { get; set; }
        public string ID_ZONA { get; set; }
        public string Z_NOMBRE { get; set; }
    }
}
