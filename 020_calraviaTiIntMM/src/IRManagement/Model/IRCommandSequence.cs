using System;

namespace calravia.TiIntMM.IRManagement.Model
{
    /// <summary>
    /// One step of a sequence: the project's IR command (its Id, and ClId in the catalogue) and
    /// the delay before it is sent.
    /// </summary>
    public class IRCommandSequence
    {
        private int _id;
        private String _name;
        private Guid _clId;
        private int _delay;

        public int Id
        {
            get { return _id; }
            set { _id = value; }
        }

        public String Name
        {
            get { return _name; }
            set { _name = value; }
        }

        public Guid ClId
        {
            get { return _clId; }
            set { _clId = value; }
        }

        public int Delay
        {
            get { return _delay; }
            set { _delay = value; }
        }

        public override string ToString()
        {
            return String.Format("{0} ({1})", _name, _delay);
        }
    }
}
