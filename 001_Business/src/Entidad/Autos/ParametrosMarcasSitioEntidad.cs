namespace Entidad.Autos
{
    /// <summary>
    /// The status of the car brands to list.
    /// </summary>
    public class ParametrosMarcasSitioEntidad
    {
        public int Status { get; set; }
    }
}
