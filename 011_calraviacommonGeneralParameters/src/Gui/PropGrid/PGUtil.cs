using System;
using System.Drawing;
using System.Windows.Forms;

using VisualHint.SmartPropertyGrid;

using calravia.common.GeneralParameters.Model;
using calravia.common.GeneralParameters.src.Gui.PropGrid;

namespace calravia.common.GeneralParameters.Gui.PropGrid
{
    /// <summary>
    /// Funzioni di supporto della griglia dei parametri generali.
    /// </summary>
    static class PGUtil
    {
        /// <summary>
        /// Da' al valore della proprieta' le immagini del suo parametro (img del parametro e dei
        /// suoi elementi di lista, da PGImagesContainer); quelle che mancano restano vuote.
        /// </summary>
        public static void SetPropertyImgList(PGGeneralParameters pg, int propId)
        {
            PropertyEnumerator pe = pg.FindProperty(propId);
            Parameter p = Entities.model.GetParameter(pg.GetIdParameter(propId.ToString()));
            if (pe.Property == null || p == null)
            {
                return;
            }
            ImageList list = new ImageList();
            list.ImageSize = new Size(16, 16);
            foreach (string idImg in p.IdImgList)
            {
                Image img = PGImagesContainer.container.GetImage(idImg);
                list.Images.Add(img ?? new Bitmap(16, 16));
            }
            pe.Property.Value.ImageList = list;
        }
    }
}
