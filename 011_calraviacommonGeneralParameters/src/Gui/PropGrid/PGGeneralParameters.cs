/*
 * Property grid that shows the general parameters of an Entities model and ties grid properties to
 * model parameters. The builder creates the properties and fills their displayed values, while two
 * hashtables map each grid property id to its parameter id and back. When a property changes, the
 * handler turns the property id into a parameter id, runs the events that start from that
 * parameter and marks the grid modified. Enable and visibility helpers accept either id. The
 * button on a plug-in parameter opens that plug-in's dialog and writes its result back into the
 * property.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using System.Collections.Generic;

using VisualHint.SmartPropertyGrid;

using calravia.Plugins;
using calravia.common.GeneralParameters.Gui.PropGrid;
using calravia.common.GeneralParameters.Gui.PropGrid.Validator;
using calravia.common.GeneralParameters.Gui.PropGrid.Events;
using calravia.common.GeneralParameters.Gui.PropGrid.Builder;
using calravia.common.GeneralParameters.Model;
using calravia.common.GeneralParameters.Internationalization;

namespace calravia.common.GeneralParameters.src.Gui.PropGrid
{
    class PGGeneralParameters : BTPropertyGrid
    {
        #region STATIC

        /// <summary>
        /// Static handle to the current grid, set by BTGeneralParameters.InitComponent; each new
        /// load replaces it.
        /// </summary>
        public static PGGeneralParameters pg;

        #endregion

        #region GLOBALS

        private Entities model;

        /// <summary>
        /// Grid property ids walked by SetImages to give each one its image list.
        /// </summary>
        public List<Int32> IdList
        {
            get { return idList; }
            set { idList = value; }
        }
        private List<Int32> idList = new List<Int32>();

        #endregion

        #region INITIALIZATION

        /// <summary>
        /// Leaves model null, so the builder is handed no model.
        /// </summary>
        public PGGeneralParameters() : base()
        {
            Initialize();
        }


        /// <summary>
        /// The model is stored before Initialize because the builder and the button handler read
        /// it.
        /// </summary>
        public PGGeneralParameters(Entities model) : base()
        {
            this.model = model;
            Initialize();
            this.ResetTag();
        }


        /// <summary>
        /// Builds first so the change handler and image setup apply to a populated grid; SetImages
        /// handles only the ids already in idList when it runs.
        /// </summary>
        private void Initialize()
        {
            // building grid structure
            PGGenParamsBuilder.Build(this, model);

            // event handlers assignment
            base.PropertyChanged += new PropertyChangedEventHandler(pg_PropertyChanged);

            // loading toolbar icons
            this.SetImages();
        }

        /// <summary>
        /// Grid property ids are integers kept in the maps as strings, hence the ToString before
        /// the lookup. Events triggered by the parameter run with Event.MaxCycle passed in, and the
        /// grid is marked modified after they return.
        /// </summary>
        private void pg_PropertyChanged(object sender, VisualHint.SmartPropertyGrid.PropertyChangedEventArgs e)
        {
            String idPar = GetIdParameter(e.PropertyEnum.Property.Id.ToString());
            EventsManager.ExecByOrigin(idPar, Event.MaxCycle);
            SetModified();
        }
        #endregion
        /* management of property - parameter id mapping */
        #region MAPPING

        private Hashtable propParMap = new Hashtable();		// key=property id, value=parameter id
        /// <summary>
        /// Both tables hold the same pairs in opposite directions and are filled together only by
        /// AddPropertyParameterMappping.
        /// </summary>
        private Hashtable parPropMap = new Hashtable();		// key=parameter id, value=property id


        /// <summary>
        /// Returns false and changes nothing when the property id is already mapped. Only the
        /// property id is checked; Hashtable.Add throws if the parameter id is already a key of the
        /// reverse table.
        /// </summary>
        public Boolean AddPropertyParameterMappping(String idPrp, String idPar)
        {
            if (propParMap.ContainsKey(idPrp)) return false;

            propParMap.Add(idPrp, idPar);
            parPropMap.Add(idPar, idPrp);

            return true;
        }


        /// <summary>
        /// Returns null for an unmapped property id rather than throwing.
        /// </summary>
        public String GetIdParameter(String idPrp)
        {
            if (!propParMap.ContainsKey(idPrp)) return null;
            return (String)propParMap[idPrp];
        }


        /// <summary>
        /// Returns null for an unmapped parameter id.
        /// </summary>
        public String GetIdProperty(String idParameter)
        {
            if (!parPropMap.ContainsKey(idParameter)) return null;
            return (String)parPropMap[idParameter];
        }
        #endregion
        #region CUSTOM EVENT & CALLBACK - COMPLETING DEFAULT BEHAVIOUR


        /// <summary>
        /// The builder fills the displayed values before the base handler runs.
        /// </summary>
        protected override void OnDisplayedValuesNeeded(DisplayedValuesNeededEventArgs e)
        {
            PGGenParamsBuilder.PopulateValue(this, e);
            base.OnDisplayedValuesNeeded(e);
        }
        #endregion
        #region ENABLE AND VISIBLE & OTHER PROPERTIES MANAGEMENT

        /// <summary>
        /// The id string is parsed as an integer grid id; if no property has that id, nothing
        /// changes.
        /// </summary>
        public void EnableProperty(String propId, Boolean v)
        {
            PropertyEnumerator p = this.FindProperty(Int32.Parse(propId));
            if (p != null)
            {
                base.EnableProperty(p, v);
            }
        }

        /// <summary>
        /// Resolves the parameter id through the reverse map and then acts like EnableProperty.
        /// </summary>
        public void EnablePropertyByParameter(String parameterId, Boolean v)
        {
            PropertyEnumerator p = this.FindProperty(Int32.Parse(this.GetIdProperty(parameterId)));
            if (p != null)
            {
                base.EnableProperty(p, v);
            }
        }


        public void VisibleProperty(String propId, Boolean v)
        {
            PropertyEnumerator p = this.FindProperty(Int32.Parse(propId));
            if (p != null)
            {
                base.ShowProperty(p, v);
            }
        }

        /// <summary>
        /// Same lookup as EnablePropertyByParameter, but toggles visibility instead.
        /// </summary>
        public void VisiblePropertyByParameter (String parameterId, Boolean v)
        {
            PropertyEnumerator p = this.FindProperty(Int32.Parse(this.GetIdProperty(parameterId)));
            if (p != null)
            {
                base.ShowProperty(p, v);
            }
        }
        #endregion
        #region TOOLBAR HELPER METHODS

        /// <summary>
        /// Applies the image list to each id in idList through PGUtil.
        /// </summary>
        public override void SetImages()
        {
            foreach (Int32 i in idList)
            {
                PGUtil.SetPropertyImgList(this, i);
            }
        }
        #endregion
        #region GRID EVENT HANDLERS

        protected override void OnDoubleClick(EventArgs e)
        {
            base.OnDoubleClick(e);
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);            
        }

        /// <summary>
        /// Nothing happens unless the property maps to a parameter the model returns and that
        /// parameter is of type Plugin.
        /// </summary>
        protected override void OnPropertyButtonClicked(PropertyButtonClickedEventArgs e)
        {
            String idPar = GetIdParameter(e.PropertyEnum.Property.Id.ToString());
            Parameter p = model.GetParameter(idPar);
            if (p != null)
            {
                if (p.Type == ParameterType.Plugin)
                {
                    ShowPluginDialog(e, p);
                }
            }
        }
        #endregion
        #region MANAGEMENT OF SPECIFIC TYPE

        /// <summary>
        /// Values are exchanged as XML (list plug-ins) or as a list: the current value goes in as
        /// element 0, and element 0 is written back only on RESP_OK. Any other response leaves both the value and the modified
        /// state unchanged.
        /// </summary>
        private void ShowPluginDialog(PropertyButtonClickedEventArgs e, Parameter p)
        {
            // The parameter's plug-in object is cast to PluginsUtility; a null plug-in means no
            // dialog opens.
            PluginsUtility plugin = (PluginsUtility)p.Plugin;

            if (plugin != null)
            {
                System.Collections.ArrayList s = new System.Collections.ArrayList();
                s.Add(e.PropertyEnum.Property.Value.GetValue());
                // The list plug-ins exchange their value as XML; the others refuse XML and take the list.
                bool xmlData = true;
                // The probe picks the exchange format once, and the same choice decides whether
                // GetXmlData or GetValues()[0] is read back afterwards.
                try { plugin.SetXmlData(Convert.ToString(s[0])); }
                catch (Exception) { xmlData = false; plugin.SetValues(s); }
                plugin.Show();
                if (plugin.GetResponse() == Response.RESP_OK)
                {
                    e.PropertyEnum.Property.Value.SetValue(xmlData ? plugin.GetXmlData() : plugin.GetValues()[0]);
                    SetModified();
                }
            }
        }       
        #endregion
    }
}
