/*
 * Stores an uploaded document and then inserts the prospect record. F_SET_INSERT_Prospecto writes
 * pArchivo to disk under the name held in CV through SaveFile, and calls DaoProspecto only when
 * SaveFile reports "1". SaveFile replaces any file of the same name.
 */
using System;
using System.IO;
using Entidad.General;
using Dao.General;


namespace Business.General
{
    public class BusinessProspecto
    {
        public string F_SET_INSERT_Prospecto(ProspectoEntidad pBusqueda)
        {
            string resultado = SaveFile(pBusqueda.pArchivo, pBusqueda.CV);
            if (resultado == "1")
            {
                return new DaoProspecto().SP_SET_INSERT_Prospecto(pBusqueda);
            }
            else
            {
                return resultado;
            }
            
        }

        private string SaveFile(Byte[] Doc, string sNombre) {
            
            // Both paths are normalised with GetFullPath so the prefix test below compares like
            // with like.
            string Str_base = Path.GetFullPath("C:\\Inetpub\\wwwroot\\Evtato\\EvtatoNewVersion\\files\\");
            string Str_ruta = Path.GetFullPath(Path.Combine(Str_base, sNombre ?? ""));
            // A name like ..\x.pdf resolves outside the base and fails the prefix test. A null or
            // empty name resolves to the base itself and fails the length test. Both cases throw
            // ArgumentException.
            if (!Str_ruta.StartsWith(Str_base, StringComparison.OrdinalIgnoreCase) || Str_ruta.Length <= Str_base.Length)
                throw new ArgumentException("Nombre de archivo no válido.", "sNombre");
            // An existing file with the same name is deleted first, so uploads overwrite.
            if (File.Exists(Str_ruta))
                File.Delete(Str_ruta);


            using (var stream = new FileStream(Str_ruta, FileMode.Create, FileAccess.Write))
                stream.Write(Doc, 0, Doc.Length);

            return "1";
        }

    }
}
