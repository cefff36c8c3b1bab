using System;

namespace calravia.Plugins.ListOfIRSources
{
    /// <summary>
    /// One IR source: its description and the four IR commands that drive it (pause, play, on,
    /// off), each the id of one of the commands of the range set with SetRange. Id and Cid tell
    /// an IR source apart from the audio sources (radio 17/6002, aux 16/6001) in the multimedia
    /// sources' XML.
    /// </summary>
    [Serializable]
    public class ListOfIRSourcesEntity
    {
        #region Constants
        /// <summary>Data id of an IR source item.</summary>
        public const int IRSourceId = 18;
        /// <summary>Control id of an IR source item.</summary>
        public const int IRSourceCid = 6003;
        #endregion

        #region Members
        private string _descr = string.Empty;
        private int _irpause;
        private int _irplay;
        private int _iron;
        private int _iroff;
        #endregion

        #region Constructors
        public ListOfIRSourcesEntity()
        {
        }

        public ListOfIRSourcesEntity(string descr, int irpause, int irplay, int iron, int iroff)
        {
            _descr = descr;
            _irpause = irpause;
            _irplay = irplay;
            _iron = iron;
            _iroff = iroff;
        }

        /// <summary>
        /// Copies field by field so items never share an entity with their source.
        /// </summary>
        public ListOfIRSourcesEntity(ListOfIRSourcesEntity entity)
            : this(entity.Descr, entity.Irpause, entity.Irplay, entity.Iron, entity.Iroff)
        {
        }
        #endregion

        #region Properties
        public int Id
        {
            get { return IRSourceId; }
        }

        public int Cid
        {
            get { return IRSourceCid; }
        }

        public string Descr
        {
            get { return _descr; }
            set { _descr = value; }
        }

        public int Irpause
        {
            get { return _irpause; }
            set { _irpause = value; }
        }

        public int Irplay
        {
            get { return _irplay; }
            set { _irplay = value; }
        }

        public int Iron
        {
            get { return _iron; }
            set { _iron = value; }
        }

        public int Iroff
        {
            get { return _iroff; }
            set { _iroff = value; }
        }
        #endregion

        #region Methods
        /// <summary>
        /// The item element that ListOfIRSourcesUtility.SetXmlData reads back (the same form the
        /// multimedia sources write for their IR source).
        /// </summary>
        public string ToXml()
        {
            return String.Concat(new String[]{
                "<item>",
                String.Format(" <cid>{0}</cid>", Cid),
                String.Format(" <id>{0}</id>", Id),
                String.Format(" <descr>{0}</descr>", System.Security.SecurityElement.Escape(_descr)),
                String.Format(" <irpause>{0}</irpause>", _irpause),
                String.Format(" <irplay>{0}</irplay>", _irplay),
                String.Format(" <iron>{0}</iron>", _iron),
                String.Format(" <iroff>{0}</iroff>", _iroff),
                "</item>"});
        }
        #endregion
    }
}
