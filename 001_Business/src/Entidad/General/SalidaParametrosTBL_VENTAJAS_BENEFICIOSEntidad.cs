namespace Entidad.General
{
    /// <summary>
    /// A benefit row; also the values its insert takes.
    /// </summary>
    public class SalidaParametrosTBL_VENTAJAS_BENEFICIOSEntidad
    {
        public int ID_VENBEN { get; set; }
        public int ID_TIPPRO { get; set; }
        public int ID_FICHA_HISTORICA { get; set; }
        public int STATUS { get; set; }
        public string USUREG { get; set; }
        public string FECHAREG { get; set; }
        public string HORAREG { get; set; }
    }
}
