/*
 * Build walks the model's category tree depth first from RootCat, numbering the root, parameters
 * and subcategories with one counter passed by ref, so every grid property gets a distinct id.
 * Each parameter becomes a property bound to its DisplayValue, with a feel chosen by its type and
 * a BTGenParsValidator. Its property id is mapped to the parameter id; PopulateValue uses that
 * mapping, through Entities.model, to fill list drop-downs.
 */
using System;
using System.ComponentModel;

using VisualHint.SmartPropertyGrid;

using calravia.common.GeneralParameters.Model;
using calravia.common.GeneralParameters.Utility;
using calravia.common.GeneralParameters.Internationalization;
using calravia.common.GeneralParameters.Gui.PropGrid.Validator;
using calravia.common.GeneralParameters.src.Gui.PropGrid;

namespace calravia.common.GeneralParameters.Gui.PropGrid.Builder
{
    /// <summary>
    /// Costruisce la griglia dei parametri generali dal modello: l'albero delle categorie
    /// (etichette localizzate dai tag) e, in ogni categoria, una proprieta' per parametro legata
    /// al suo valore, con l'editor del suo tipo e il suo validatore.
    /// </summary>
    static class PGGenParamsBuilder
    {
        public static void Build(PGGeneralParameters pg, Entities model)
        {
            // the grid fills the panel that hosts it
            pg.Dock = System.Windows.Forms.DockStyle.Fill;
            // With no model or no root the grid stays empty, and BeginUpdate is never called.
            if (model == null || model.RootCat == null)
            {
                return;
            }
            // Ids start at 1: a root with two parameters and one subcategory gives the root 1, the
            // parameters 2 and 3, the subcategory 4, and its contents 5 onward.
            int id = 1;
            pg.BeginUpdate();
            try
            {
                PropertyEnumerator root = pg.AppendRootCategory(id++, Label(model.RootCat.Tag, model.RootCat.Id));
                AppendContent(pg, root, model.RootCat, ref id);
            }
            finally
            {
                // In finally so the grid leaves update mode even if building throws.
                pg.EndUpdate();
            }
        }

        /// <summary>Parametri della categoria, poi le sottocategorie.</summary>
        private static void AppendContent(PGGeneralParameters pg, PropertyEnumerator parent, Category cat, ref int id)
        {
            foreach (Parameter p in cat.ChildParameters)
            {
                AppendParameter(pg, parent, p, id++);
            }
            foreach (Category c in cat.ChildCategories)
            {
                PropertyEnumerator sub = pg.AppendSubCategory(parent, id++, Label(c.Tag, c.Id));
                AppendContent(pg, sub, c, ref id);
            }
        }

        private static void AppendParameter(PGGeneralParameters pg, PropertyEnumerator parent, Parameter p, int id)
        {
            Attribute[] attrs = p.ReadOnly ? new Attribute[] { ReadOnlyAttribute.Yes } : new Attribute[0];
            // An empty TagComm gives no comment text; any other is looked up as a string key.
            string comment = p.TagComm.Equals("") ? "" : Localize.RM.GetString(p.TagComm);
            PropertyEnumerator pe = pg.AppendProperty(parent, id, Label(p.Tag, p.Id), p, "DisplayValue", comment, attrs);
            // Keyed by the id as a string, the form GetIdParameter is queried with.
            pg.AddPropertyParameterMappping(id.ToString(), p.Id);

            string feel;
            // List types get a drop-down, Plugin a button, and every other type a plain edit box.
            switch (p.Type)
            {
                case ParameterType.List:
                case ParameterType.TagList:
                case ParameterType.NumericList:
                    feel = PropertyGrid.FeelList;
                    break;
                case ParameterType.Plugin:
                    feel = PropertyGrid.FeelButton;
                    break;
                default:
                    feel = PropertyGrid.FeelEdit;
                    break;
            }
            pe.Property.Feel = pg.GetRegisteredFeel(feel);
            pe.Property.Value.Validator = new BTGenParsValidator(pg, pe, p);

            // Records in pg.IdList the property id of each parameter that declares images.
            if (p.IdImgList.Count > 0)
            {
                pg.IdList.Add(id);
            }
            // the values read from conf.xml take their place in their unique constraint
            if (p.IsUnique && !p.Value.Trim().Equals(""))
            {
                UniqueConstraintValidator.Instance.CheckUnique(p.UniqueConstraint, p.Id, p.DisplayValue);
            }
        }

        /// <summary>
        /// Valori proposti dalle liste: i testi degli elementi del parametro della proprieta'.
        /// </summary>
        public static void PopulateValue(PGGeneralParameters pg, DisplayedValuesNeededEventArgs e)
        {
            Parameter p = Entities.model.GetParameter(pg.GetIdParameter(e.PropertyEnum.Property.Id.ToString()));
            // Without items, DisplayedValues is left as the grid set it.
            if (p == null || p.ListItems.Count == 0)
            {
                return;
            }
            object[] texts = new object[p.ListItems.Count];
            for (int i = 0; i < texts.Length; i++)
            {
                texts[i] = p.ListItems[i].DisplayText;
            }
            e.DisplayedValues = texts;
        }

        private static string Label(string tag, string id)
        {
            // An empty tag shows the raw id; a tag missing from the table shows as the key itself.
            return tag.Equals("") ? id : Localize.RM.GetString(tag);
        }
    }
}
