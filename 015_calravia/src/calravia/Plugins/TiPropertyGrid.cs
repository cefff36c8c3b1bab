using System;
using System.Collections;
using System.Drawing;
using System.Resources;
using System.Windows.Forms;

namespace calravia.Plugins
{
    /// <summary>
    /// Base of the plug-ins' own property grids: each builds its tree in Populate and RePopulate,
    /// and takes the images of its categories and values from its resources (ImgResourceManager)
    /// into ImageListValues through FillValuesIcons.
    /// </summary>
    public abstract class TiPropertyGrid : PluginsPropertyGrid
    {
        #region Members
        private ResourceManager _imgResourceManager;
        private ImageList[] _imageListValues;
        #endregion Members

        #region Constructor
        protected TiPropertyGrid()
            : base()
        {
        }
        #endregion Constructor

        #region Properties
        /// <summary>The resources holding the grid's icons.</summary>
        protected ResourceManager ImgResourceManager
        {
            get { return _imgResourceManager; }
            set { _imgResourceManager = value; }
        }

        /// <summary>The image lists of the grid: 0 for the categories, the others for the values.</summary>
        protected ImageList[] ImageListValues
        {
            get { return _imageListValues; }
            set { _imageListValues = value; }
        }
        #endregion Properties

        #region Methods
        /// <summary>
        /// Adds icon to the image list ImageListValues[listIndex], count times (one image for each
        /// value that shows it). A missing icon adds blank images, so the indexes stay in step.
        /// </summary>
        protected void FillValuesIcons(Icon icon, int listIndex, int count)
        {
            ImageList imageList = _imageListValues[listIndex];
            imageList.ImageSize = new Size(16, 16);
            imageList.ColorDepth = ColorDepth.Depth32Bit;
            for (int i = 0; i < count; i++)
            {
                Bitmap image = new Bitmap(16, 16);
                if (icon != null)
                    using (Graphics graphics = Graphics.FromImage(image))
                        graphics.DrawIcon(icon, new Rectangle(0, 0, 16, 16));
                imageList.Images.Add(image);
            }
        }

        public abstract override void RePopulate(int focusIndex);

        public abstract override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex);
        #endregion Methods
    }
}
