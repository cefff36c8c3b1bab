using System;
using VisualHint.SmartPropertyGrid;
using calravia.common.GeneralParameters.Gui.PropGrid.Events;

namespace calravia.common.GeneralParameters.Gui.PropGrid.Events
{
    /// <summary>
    /// Raised by BTPropertyGrid when a value of the grid has been modified (the device
    /// configuration editor subscribes to it under this namespace).
    /// </summary>
    public delegate void PropertyGridModifiedEventHandler();
}

namespace calravia.Plugins
{
    /// <summary>
    /// The suite's property grid: the SmartPropertyGrid control, telling its owner when a value
    /// was modified (SetModified / PGModified).
    /// </summary>
    public class BTPropertyGrid : VisualHint.SmartPropertyGrid.PropertyGrid
    {
        #region Members
        /// <summary>Tag of a property whose value was accepted.</summary>
        public const string TagOk = "OK";
        /// <summary>Tag of a property whose last value was refused by its validator.</summary>
        public const string TagRefused = "KO";

        public event PropertyGridModifiedEventHandler PGModified;
        #endregion Members

        #region Constructor
        public BTPropertyGrid()
            : base()
        {
        }
        #endregion Constructor

        #region Methods
        /// <summary>Tells the subscribers of PGModified that a value was modified.</summary>
        public void SetModified()
        {
            if (PGModified != null)
                PGModified();
        }

        /// <summary>Marks every property of the grid as accepted (tag "OK").</summary>
        public void ResetTag()
        {
            PropertyEnumerator propEnum = FirstProperty;
            while (propEnum.Property != null)
            {
                propEnum.Property.Tag = TagOk;
                propEnum.MoveNext();
            }
        }

        /// <summary>True when no property of the grid holds a refused value.</summary>
        public bool AreAllValuesAccepted()
        {
            PropertyEnumerator propEnum = FirstProperty;
            while (propEnum.Property != null)
            {
                if (TagRefused.Equals(propEnum.Property.Tag))
                    return false;
                propEnum.MoveNext();
            }
            return true;
        }

        /// <summary>Sets the images of the grid's properties; the grids that show images override it.</summary>
        public virtual void SetImages()
        {
        }

        /// <summary>Tags the checked property as accepted or refused.</summary>
        protected override void OnValueValidation(ValueValidationEventArgs e)
        {
            base.OnValueValidation(e);
            if (e.PropertyEnum.Property != null)
                e.PropertyEnum.Property.Tag = e.Valid ? TagOk : TagRefused;
        }
        #endregion Methods
    }
}
