namespace Entidad.General
{
    /// <summary>
    /// The status of the benefits to list.
    /// </summary>
    public class ParametrosTBL_VENTAJAS_BENEFICIOSEntidad
    {
        public int STATUS { get; set; }
    }
}
