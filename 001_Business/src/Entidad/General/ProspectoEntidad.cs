namespace Entidad.General
{
    /// <summary>
    /// An applicant for a job posting and the bytes of the CV file.
    /// </summary>
    public class ProspectoEntidad
    {
        public byte[] pArchivo { get; set; }
        public string CV { get; set; }
        public string idvacante { get; set; }
        public string Nombre { get; set; }
        public string Correo { get; set; }
        public string Telefono { get; set; }
    }
}
