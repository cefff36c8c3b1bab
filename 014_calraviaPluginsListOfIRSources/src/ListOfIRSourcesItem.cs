/*
 * Wraps one IR source entity for the plugin's editing grid and checks it. The item stores an
 * entity built from the one it is given. It exposes the four integer commands and the description
 * through get and set pairs. IsValid checks the description and returns a serializable result. The
 * utility and the grid create items from entities, validate them, and read the entities back out.
 */
using System;

namespace calravia.Plugins.ListOfIRSources
{
    /// <summary>
    /// Only the description is checked, so the overall IsValid flag is always equal to
    /// IsDescrValid.
    /// </summary>
    [Serializable]
    public struct ListOfIRSourcesValidationResult
    {
        private bool _isValid;
        private bool _isDescrValid;
        public ListOfIRSourcesValidationResult(bool isDescrValid)
        {
            _isDescrValid = isDescrValid;
            _isValid = isDescrValid;
        }

        public bool IsValid { get { return _isValid; } }
        public bool IsDescrValid { get { return _isDescrValid; } }
    }

    [Serializable]
    internal class ListOfIRSourcesItem : PluginsItem
    {
        private ListOfIRSourcesEntity _ListOfIRSourcesEntity;

        internal ListOfIRSourcesItem(ListOfIRSourcesEntity entity)
        {
            _ListOfIRSourcesEntity = new ListOfIRSourcesEntity(entity);
        }

        internal ListOfIRSourcesEntity ListOfIRSourcesEntity
        {
            get { return _ListOfIRSourcesEntity; }
            set { _ListOfIRSourcesEntity = value; }
        }

        internal int GetIrpauseValue()
        {
            return _ListOfIRSourcesEntity.Irpause;
        }

        /// <summary>
        /// Each setter writes directly into the held entity. Later reads by the grid row text and
        /// the utility's description see the new value.
        /// </summary>
        internal void SetIrpauseValue(int value)
        {
            _ListOfIRSourcesEntity.Irpause = value;
        }

        internal int GetIrplayValue()
        {
            return _ListOfIRSourcesEntity.Irplay;
        }

        internal void SetIrplayValue(int value)
        {
            _ListOfIRSourcesEntity.Irplay = value;
        }

        internal int GetIronValue()
        {
            return _ListOfIRSourcesEntity.Iron;
        }

        internal void SetIronValue(int value)
        {
            _ListOfIRSourcesEntity.Iron = value;
        }

        internal int GetIroffValue()
        {
            return _ListOfIRSourcesEntity.Iroff;
        }

        internal void SetIroffValue(int value)
        {
            _ListOfIRSourcesEntity.Iroff = value;
        }

        internal string GetDescription()
        {
            return _ListOfIRSourcesEntity.Descr;
        }

        internal void SetDescription(string value)
        {
            _ListOfIRSourcesEntity.Descr = value;
        }

        /// <summary>
        /// Controlla la validita del plugin      
        /// </summary>
        /// <remarks>
        /// Il controllo consiste nel verificare che il valore di descrizione non sia vuoto e abbia una lunghezza massima di venti
        /// caratteri
        /// </remarks>

        internal ListOfIRSourcesValidationResult IsValid()
        {
            // A description is valid only if it has 1 to 20 characters. An empty string fails, a
            // 20-character text passes, and a 21-character text fails.
            bool isDescrValid = (_ListOfIRSourcesEntity.Descr == string.Empty || _ListOfIRSourcesEntity.Descr.Length > 20) ? false : true;
            ListOfIRSourcesValidationResult ret = new ListOfIRSourcesValidationResult(isDescrValid);
            return ret;
        }
    }
}
