namespace Entidad.General
{
    /// <summary>
    /// Values that the home image procedures take.
    /// </summary>
    public class ParametrosTBL_IMAGES_HOMEEntidad
    {
        public int ID_IMAGE_HOME { get; set; }
        public string IH_NOMBRE_IMG { get; set; }
        public int STATUS { get; set; }
        public string USUREG { get; set; }
    }
}
