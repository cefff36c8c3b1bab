using System;
using System.Collections.Generic;

using calravia.common.GeneralParameters.Internationalization;

namespace calravia.common.GeneralParameters.Model
{
    /// <summary>
    /// Tipi di parametro letti da genpars.xml (attributo type).
    /// </summary>
    enum ParameterType
    {
        Undefined,
        Int,
        Float,
        String,
        Date,
        Time,
        DateTime,
        List,
        TagList,
        NumericList,
        Ip,
        PwdOpen,
        Plugin,
        NumericRange,
        AlphaRange
    }

    /// <summary>
    /// Range (estremi inclusi) di un parametro NumericRange.
    /// </summary>
    class Range
    {
        public Range(int min, int max)
        {
            Min = min;
            Max = max;
        }

        public int Min { get; private set; }
        public int Max { get; private set; }
    }

    /// <summary>
    /// Elemento di una lista (List, TagList, NumericList): il testo mostrato e il valore salvato
    /// nel conf.xml. Per le TagList il testo e' la chiave della stringa localizzata.
    /// </summary>
    class ListItem
    {
        public ListItem(string text, string tag, string value, bool isTag)
        {
            Text = text;
            Tag = tag;
            Value = value;
            IsTag = isTag;
        }

        public string Text { get; private set; }
        public string Tag { get; private set; }
        public string Value { get; private set; }
        public bool IsTag { get; private set; }

        /// <summary>
        /// Testo mostrato in griglia: la stringa localizzata del tag per le TagList.
        /// </summary>
        public string DisplayText
        {
            get { return IsTag ? Localize.RM.GetString(Tag) : Text; }
        }
    }

    /// <summary>
    /// Un parametro generale: definizione letta da genpars.xml e valore letto dal conf.xml.
    /// </summary>
    class Parameter
    {
        #region Costanti
        /// <summary>
        /// Chiave del messaggio usato quando il parametro non dichiara un regExpMsg.
        /// </summary>
        public const string DefaultRegExpErrMsg = "err.regExpNotMatched";
        #endregion

        #region Proprieta'
        public string Id { get; set; } = "";
        public string IdCat { get; set; } = "";
        public string Tag { get; set; } = "";
        public string TagComm { get; set; } = "";
        public bool ReadOnly { get; set; }
        public bool Mandatory { get; set; }
        public ParameterType Type { get; set; } = ParameterType.String;
        public List<string> IdImgList { get; } = new List<string>();
        public string UniqueConstraint { get; set; } = "";
        public string RegExp { get; set; } = "";
        public string RegExpMsg { get; set; } = "";
        public string DefaultValue { get; set; } = "";
        public string Value { get; set; } = "";
        /// <summary>XPath del nodo del conf.xml che contiene il valore.</summary>
        public string Leaf { get; set; } = "";
        /// <summary>Progressivo del parametro (ordine del file): ordina i valori di una leaf.</summary>
        public int Progr { get; set; }
        public Range Range { get; private set; }
        public List<ListItem> ListItems { get; } = new List<ListItem>();
        /// <summary>Istanza del plug-in (PluginsUtility) dei parametri di tipo Plugin.</summary>
        public object Plugin { get; set; }

        /// <summary>
        /// Vero quando il parametro appartiene a un vincolo di unicita'.
        /// </summary>
        public bool IsUnique
        {
            get { return UniqueConstraint != null && !UniqueConstraint.Trim().Equals(""); }
        }

        /// <summary>
        /// Valore come lo mostra la griglia: per le liste il testo dell'elemento il cui valore e'
        /// Value; assegnato, il testo di un elemento diventa il suo valore.
        /// </summary>
        public string DisplayValue
        {
            get
            {
                ListItem item = ListItems.Find(i => i.Value == Value);
                return item != null ? item.DisplayText : Value;
            }
            set
            {
                ListItem item = ListItems.Find(i => i.DisplayText == value);
                Value = item != null ? item.Value : (value ?? "");
            }
        }
        #endregion

        #region Metodi
        public void SetRange(int min, int max)
        {
            Range = new Range(min, max);
        }

        /// <summary>Elemento di una lista semplice o numerica.</summary>
        public void AddListItem(string text, string tag, string value, bool isTag)
        {
            ListItems.Add(new ListItem(text, tag, value, isTag));
        }

        /// <summary>Elemento di una lista di tag (il testo e' il tag).</summary>
        public void AddListItem(string tag, string value, bool isTag)
        {
            ListItems.Add(new ListItem(tag, tag, value, isTag));
        }
        #endregion
    }
}
