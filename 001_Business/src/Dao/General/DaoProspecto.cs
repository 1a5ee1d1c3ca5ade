/*
 * Stores a job applicant through one stored procedure and returns "1" on success or the failure's
 * message.
 */
using MySqlConnector;
using Entidad.General;

namespace Dao.General
{
    public class DaoProspecto
    {
        public string SP_SET_INSERT_Prospecto(ProspectoEntidad pBusqueda)
        {
            // Only the CV name goes to the database; the entity's file bytes are not sent here.
            return Conexion.Ejecuta("SP_SET_INSERT_Prospecto",
                new MySqlParameter("pidvacante", pBusqueda.idvacante),
                new MySqlParameter("pNombre", pBusqueda.Nombre),
                new MySqlParameter("pCorreo", pBusqueda.Correo),
                new MySqlParameter("pTelefono", pBusqueda.Telefono),
                new MySqlParameter("pCV", pBusqueda.CV));
        }
    }
}
