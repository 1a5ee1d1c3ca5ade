/*
 * One home page image row as the listing returns it, with the registration date and time held as
 * strings.
 */
namespace Entidad.General
{
    /// <summary>
    /// A home page image row.
    /// </summary>
    public class SalidaParametrosTBL_IMAGES_HOMEEntidad
    {
        public int ID_IMAGE_HOME { get; set; }
        public string IH_NOMBRE_IMG { get; set; }
        public int STATUS { get; set; }
        public string USUREG { get; set; }
        public string FECHAREG { get; set; }
        public string HORAREG { get; set; }
    }
}
