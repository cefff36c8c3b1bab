/*
 * Plain node of the category tree: PGGenParamsBuilder lists its ChildParameters, then recurses
 * into ChildCategories.
 */
using System;
using System.Collections.Generic;

namespace calravia.common.GeneralParameters.Model
{
    /// <summary>
    /// Categoria di parametri: nodo dell'albero mostrato in griglia.
    /// </summary>
    class Category
    {
        public string Id { get; set; } = "";
        public string Tag { get; set; } = "";
        public string TagComm { get; set; } = "";
        public bool IsRoot { get; set; }
        public string IdFather { get; set; } = "";
        public List<Category> ChildCategories { get; set; } = new List<Category>();
        /// <summary>
        /// No setter: parameters are only added to this list, as AddChildParameter does, while
        /// ChildCategories may be replaced whole.
        /// </summary>
        public List<Parameter> ChildParameters { get; } = new List<Parameter>();

        public void AddChildParameter(Parameter p)
        {
            ChildParameters.Add(p);
        }
    }
}
