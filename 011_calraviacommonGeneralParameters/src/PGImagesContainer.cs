using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;

namespace calravia.common.GeneralParameters
{
    /// <summary>
    /// Le immagini dichiarate in genpars.xml (nodo images), per id. Il file di un'immagine e'
    /// path/name, relativo alla cartella del programma; un file che manca non da' immagine.
    /// </summary>
    class PGImagesContainer
    {
        public static PGImagesContainer container = new PGImagesContainer();

        private Dictionary<string, string> files = new Dictionary<string, string>();
        private Dictionary<string, Image> images = new Dictionary<string, Image>();

        public void AddImage(string id, string path, string defaultImgName)
        {
            files[id] = Path.Combine(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, path), defaultImgName);
            images.Remove(id);
        }

        /// <summary>L'immagine di id, o null se non dichiarata o se il file manca.</summary>
        public Image GetImage(string id)
        {
            Image img;
            if (images.TryGetValue(id, out img))
            {
                return img;
            }
            string file;
            if (!files.TryGetValue(id, out file) || !File.Exists(file))
            {
                return null;
            }
            img = Image.FromFile(file);
            images[id] = img;
            return img;
        }

        public void Clear()
        {
            files.Clear();
            images.Clear();
        }
    }
}
