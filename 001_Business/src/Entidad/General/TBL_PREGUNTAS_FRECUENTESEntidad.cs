namespace Entidad.General
{
    /// <summary>
    /// A frequent question; its STATUS also selects the questions to list.
    /// </summary>
    public class TBL_PREGUNTAS_FRECUENTESEntidad
    {
        public string ID_PREG_FREC { get; set; }
        public string ID_FICHA_HISTORICA { get; set; }
        public string PREGUNTA { get; set; }
        public string STATUS { get; set; }
    }
}
