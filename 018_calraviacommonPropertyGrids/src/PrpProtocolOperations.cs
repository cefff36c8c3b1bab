/*
 * Shows a read-only, single-column log in which each message becomes a root category row with a
 * status image. Row ids come from a running counter, _id. AddOperation appends a row, scrolls to
 * it and selects it, while AddOperationWithoutScrollDown only appends. OnPropertySelected pulls
 * any other selection back to the newest row, whose id is _id - 1. Clear empties the grid and
 * restarts the ids at 0.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using VisualHint.SmartPropertyGrid;


namespace calravia.common.PropertyGrids
{
    /// <summary>
    /// Grid with a simple layout
    /// listing protocol operations with a status image
    /// </summary>
    public class PrpProtocolOperations : VisualHint.SmartPropertyGrid.PropertyGrid
    {
        /// <summary>
        /// Self explained messages types
        /// </summary>
        public enum PrpGridMessageType
        {
            /// <summary>
            /// AddOperationAction assigns an image index only for Info, Warning, Error, Debugmsg,
            /// Success and CriticalOperation; Undefinied, Operation and Result get none.
            /// </summary>
            Undefinied = -1,
            Info = 0,
            Warning = 1,
            Error = 2,
            Success = 3,
            Debugmsg = 4,
            CriticalOperation = 5,
            Operation = 6,
            Result = 7
        }

        // !!! Reentrant field
        protected int _id;
        protected bool _noSelect = true;
        /// <summary>
        /// Holds five images under keyed names, loaded from resources by InitializeComponent. Their
        /// positions 0 to 4 match the image indexes set in AddOperationAction.
        /// </summary>
        private ImageList defaultImgList;
        private System.ComponentModel.IContainer components;

        public PrpProtocolOperations()
        {
            this.DoubleBuffered = false;
            this.ToolTipMode = ToolTipModes.AccessibleNameAndDescription;
            this.ReadOnlyVisual = ReadOnlyVisuals.ForbidsEditorInSubProperties;

            // The "list" feel is registered under that name with the grid and becomes the default
            // feel for rows.
            this.DefaultFeel = this.GetRegisteredFeel("list");

            this.DrawingManager = DrawManagers.UseCustom;
            // Uses ProtocolDrawManager so category rows are painted with the custom background and
            // label code.
            this.DrawManager = new ProtocolDrawManager();
            ((LightColorDrawManager)(this.DrawManager)).UseBoldFontForCategories = false;
            this.DrawManager.Grid.SelectedBackColor = 
                Color.FromArgb(195, 218, 249);
            // Setting the same light blue for focused and unfocused selection keeps the selected
            // row looking the same when the grid loses focus.
            this.DrawManager.Grid.SelectedNotFocusedBackColor = 
                Color.FromArgb(195, 218, 249);
            this.HighlightedTextColor = Color.Black;

            // without comments description (toolbar) visibility
            this.CommentsVisibility = false;

            this.PropertyVerticalMargin = 15;

            this.GridColor = System.Drawing.Color.CornflowerBlue;
            this.GridBackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Window);
            
            Font = new Font("Tahoma", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            
            // without left grid column
            this.LeftColumnWidth = 0;
            
            // InitializeComponent creates defaultImgList, so it has to run before SetImages
            // installs that list.
            InitializeComponent();
            SetImages(defaultImgList);
        }

        public void Clear()
        {
            base.Clear();
            // After the rows are removed, the counter restarts, so the next row gets id 0 and _id
            // - 1 again points at the newest row.
            ResetID();
        }


        // select property
        // !!! better not use this, for selection handling problems
        protected override void OnPropertySelected(PropertySelectedEventArgs e)
        {
            base.OnPropertySelected(e);

            if (e.PropertyEnum.Property != null)
            {
                // With _id = 6, the newest row has id 5; a click on id 2 is redirected to
                // FindProperty(5).
                if (e.PropertyEnum.Property.Id != (_id - 1))
                {
                    _noSelect = true;
                    base.SelectProperty(base.FindProperty(_id - 1));
                    _noSelect = false;
                }
            }
        }

        public void ResetID()
        {
            _id = 0;
        }

        public void AddOperation(PrpGridMessageType prpGridMessageType, string operationText)
        {
            try
            {
                PropertyEnumerator res = AddOperationAction(prpGridMessageType, operationText);

                // ensure visible implicitly select element
                base.EnsureVisible(res);
                // deselect without event(flag)
                _noSelect = true;
                // The flag is raised around this programmatic selection and lowered right after
                // it.
                base.SelectProperty(res);
                _noSelect = false;
            }
            catch (Exception)
            {
            }
        }
        
        public void AddOperationWithoutScrollDown(PrpGridMessageType prpGridMessageType, string operationText)
        {
            try
            {
                // Appends the row but does not call EnsureVisible or SelectProperty, so the scroll
                // position and selection stay as they are.
                AddOperationAction(prpGridMessageType, operationText);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        private PropertyEnumerator AddOperationAction(PrpGridMessageType prpGridMessageType, string operationText)
        {
            PropertyEnumerator enumRes;

            // The post-increment gives the row the current counter value and then advances it;
            // after the first call the row has id 0 and _id is 1.
            enumRes = AppendRootCategory(_id++, operationText);
            Graphics g = this.CreateGraphics();
            SizeF size = g.MeasureString(operationText, this.Font);
            g.Dispose();
            enumRes.Property.HeightMultiplier = 1;
            // With Width 400, text measured at up to 360 px keeps one line, text between 360 and
            // 660 px gets two lines, and text wider than 660 px gets three.
            if (size.Width > (Width - 40) && size.Width < (2 * Width - 140))
            {
                enumRes.Property.HeightMultiplier = 2;
            }
            else if (size.Width > (2 * Width - 140))
            {
                enumRes.Property.HeightMultiplier = 3;
            }
            
            // Debugmsg maps to index 3 and Success to index 4, which is the reverse of their
            // numeric enum values.
            switch (prpGridMessageType)
            {
                case PrpGridMessageType.Info:
                    enumRes.Property.ImageIndex = 0;
                    break;
                case PrpGridMessageType.Warning:
                    enumRes.Property.ImageIndex = 1;
                    break;
                case PrpGridMessageType.Error:
                    enumRes.Property.ImageIndex = 2;
                    break;
                case PrpGridMessageType.Debugmsg:
                    enumRes.Property.ImageIndex = 3;
                    break;
                case PrpGridMessageType.Success:
                    enumRes.Property.ImageIndex = 4;
                    break;
                case PrpGridMessageType.CriticalOperation:
                    enumRes.Property.ImageIndex = 5;
                    break;
            }
            return enumRes;
        }

        
        public void SetImages(ImageList imageList)
        {
            // Replaces the grid's image list, and the indexes set in AddOperationAction then refer
            // to positions in the new list.
            ImageList = imageList;
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PrpProtocolOperations));
            this.defaultImgList = new System.Windows.Forms.ImageList(this.components);
            this.SuspendLayout();
            // 
            // defaultImgList
            // 
            this.defaultImgList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("defaultImgList.ImageStream")));
            this.defaultImgList.TransparentColor = System.Drawing.Color.Transparent;
            this.defaultImgList.Images.SetKeyName(0, "about.png");
            this.defaultImgList.Images.SetKeyName(1, "warning.png");
            this.defaultImgList.Images.SetKeyName(2, "delete.png");
            this.defaultImgList.Images.SetKeyName(3, "bug_yellow.png");
            this.defaultImgList.Images.SetKeyName(4, "check2.png");
            this.ResumeLayout(false);

        }
    }
}
