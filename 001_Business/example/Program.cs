using System;
using Business;
using Business.General;
using Entidad.General;

namespace Business.Ejemplo
{
    /// <summary>
    /// Plays the site's part for a moment: adds a home page image and a promotion, then prints the
    /// active ones that come back from the database.
    /// </summary>
    class Program
    {
        static void Main()
        {
            var imagenes = new BusinessTBL_IMAGES_HOME();
            Console.WriteLine("Imagen agregada: " + imagenes.SP_SET_INSERT_TBL_IMAGES_HOME(
                new ParametrosTBL_IMAGES_HOMEEntidad { IH_NOMBRE_IMG = "banner_home.jpg", STATUS = 1, USUREG = "ejemplo" }));
            foreach (var imagen in imagenes.SP_GET_TBL_IMAGES_HOME(new ParametrosTBL_IMAGES_HOMEEntidad { STATUS = 1 }))
                Console.WriteLine(imagen.ID_IMAGE_HOME + " " + imagen.IH_NOMBRE_IMG + " " + imagen.FECHAREG + " " + imagen.HORAREG);

            var promociones = new BusinessTBL_PROMOCIONES_DEL_MES();
            Console.WriteLine("Promoción agregada: " + promociones.SP_SET_INSERT_TBL_PROMOCIONES_DEL_MES(
                new ParametrosTBL_PROMOCIONES_DEL_MESEntidad { IdCatDet = 1, NombreImg = "promo.jpg", NombreImgCont = "promo_cont.jpg", Tooltip = "Promoción del mes", Sts = 1, UsuReg = "ejemplo" }));
            foreach (var promo in promociones.SP_GET_TBL_PROMOCIONES_DEL_MES(new ParametrosTBL_PROMOCIONES_DEL_MESEntidad { Sts = 1 }))
                Console.WriteLine(promo.IdPromo + " " + promo.Tooltip + " " + promo.NombreImg);
        }
    }
}
