using System;
using System.Collections.Generic;

namespace calravia.TiIntMM.IRManagement.Model
{
    /// <summary>
    /// A named IR sequence: the commands sent one after the other, each after its delay.
    /// </summary>
    public class Sequence
    {
        private int _id;
        private String _name;
        private List<IRCommandSequence> _commands = new List<IRCommandSequence>();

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

        public List<IRCommandSequence> Commands
        {
            get { return _commands; }
        }

        public override string ToString()
        {
            return _name;
        }
    }
}
