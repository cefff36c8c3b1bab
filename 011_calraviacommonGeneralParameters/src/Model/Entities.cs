using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace calravia.common.GeneralParameters.Model
{
    /// <summary>
    /// Il modello dei parametri generali: categorie, parametri, gruppi per leaf del conf.xml con
    /// il loro separatore, ed eventi. Il modello in uso e' Entities.model.
    /// </summary>
    class Entities
    {
        #region Modello statico
        public static Entities model = new Entities();

        /// <summary>Crea un modello vuoto (e svuota le immagini del modello precedente).</summary>
        public static void Init()
        {
            ClearAll();
        }

        /// <summary>Svuota il modello e le immagini.</summary>
        public static void ClearAll()
        {
            PGImagesContainer.container.Clear();
            model = new Entities();
        }
        #endregion

        #region Variabili
        private Hashtable hCategory = new Hashtable();
        private Hashtable hParameter = new Hashtable();
        private Dictionary<string, List<Parameter>> leafParameters = new Dictionary<string, List<Parameter>>();
        private Dictionary<string, string> leafSeparators = new Dictionary<string, string>();
        private Dictionary<string, bool> leafSkipempty = new Dictionary<string, bool>();
        private List<Event> events = new List<Event>();
        #endregion

        #region Categorie
        public Category RootCat { get; set; }

        public void AddCategory(string id, Category c)
        {
            hCategory[id] = c;
        }

        /// <summary>null quando la categoria non c'e'.</summary>
        public Category GetCategory(string id)
        {
            return id == null ? null : (Category)hCategory[id];
        }
        #endregion

        #region Parametri
        /// <summary>Parametri per id.</summary>
        public Hashtable HParameter
        {
            get { return hParameter; }
        }

        /// <summary>Il parametro riceve il progressivo nell'ordine di inserimento.</summary>
        public void AddParameter(string id, Parameter p)
        {
            p.Progr = hParameter.Count;
            hParameter.Add(id, p);
        }

        /// <summary>null quando il parametro non c'e'.</summary>
        public Parameter GetParameter(string id)
        {
            return id == null ? null : (Parameter)hParameter[id];
        }
        #endregion

        #region Leaf
        /// <summary>Le leaf (XPath del conf.xml) che hanno almeno un parametro.</summary>
        public ICollection<string> Leaves
        {
            get { return leafParameters.Keys; }
        }

        public void AddLeafParameter(string leaf, Parameter p)
        {
            if (!leafParameters.ContainsKey(leaf))
            {
                leafParameters.Add(leaf, new List<Parameter>());
            }
            leafParameters[leaf].Add(p);
        }

        /// <summary>I parametri di una leaf (lista vuota se nessuno).</summary>
        public List<Parameter> GetLeafParamters(string leaf)
        {
            List<Parameter> list;
            return leafParameters.TryGetValue(leaf, out list) ? list : new List<Parameter>();
        }

        public void AddLeafSeparator(string leaf, string sep)
        {
            leafSeparators[leaf] = sep;
        }

        /// <summary>Separatore dei valori di una leaf; stringa vuota se non dichiarato.</summary>
        public string GetLeafSeparator(string leaf)
        {
            string sep;
            return leafSeparators.TryGetValue(leaf, out sep) ? sep : "";
        }

        public void AddLeafSkipempty(string leaf, bool skipempty)
        {
            leafSkipempty[leaf] = skipempty;
        }

        public bool GetLeafSkipempty(string leaf)
        {
            bool skip;
            return leafSkipempty.TryGetValue(leaf, out skip) && skip;
        }
        #endregion

        #region Eventi
        public List<Event> Events
        {
            get { return events; }
        }

        public void AddEvent(Event ev)
        {
            events.Add(ev);
        }

        /// <summary>Ordina gli eventi per priorita' crescente (a pari priorita' resta l'ordine del file).</summary>
        public void OrderEventsByPriority()
        {
            events = events.OrderBy(ev => ev.Priority).ToList();
        }
        #endregion
    }
}
