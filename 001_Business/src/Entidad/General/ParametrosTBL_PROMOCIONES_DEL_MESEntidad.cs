namespace Entidad.General
{
    /// <summary>
    /// Values that the promotion procedures take: the insert's columns and the status to list.
    /// </summary>
    public class ParametrosTBL_PROMOCIONES_DEL_MESEntidad
    {
        public int IdCatDet { get; set; }
        public string NombreImg { get; set; }
        public string NombreImgCont { get; set; }
        public string Tooltip { get; set; }
        public int Sts { get; set; }
        public string UsuReg { get; set; }
    }
}
