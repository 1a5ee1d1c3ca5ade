namespace Entidad.Autos
{
    /// <summary>
    /// A car brand shown on the site.
    /// </summary>
    public class SalidaMarcasSitioEntidad
    {
        public string DesMarcLocal { get; set; }
        public int IdMarca { get; set; }
    }
}
