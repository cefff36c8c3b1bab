/*
 * A plain holder for one IR command. IRProjectData fills it from a cmd element of conf.xml and
 * writes it back the same way. Header_Standard and Data are stored as base64 text there, and as
 * raw bytes in the commands file. Exit stays Exits.undefined until set. ToString joins brand,
 * model and name with " - ", so "A", "B" and "C" give "A - B - C".
 */
using System;

namespace calravia.TiIntMM.IRManagement.Model
{
    /// <summary>
    /// An IR command of the project as taken from the catalogue: identity, frames and timing, and
    /// the IR exit it is sent from.
    /// </summary>
    public class IRCommandFull
    {
        private int _id;
        private Guid _clId;
        private String _brand;
        private String _model;
        private String _name;
        private byte[] _header_Standard;
        private byte[] _data;
        private String _type;
        private byte _duty;
        private byte _frequency;
        private Exits _exit = Exits.undefined;

        public int Id { get { return _id; } set { _id = value; } }

        public Guid ClId { get { return _clId; } set { _clId = value; } }

        public String Brand { get { return _brand; } set { _brand = value; } }

        public String Model { get { return _model; } set { _model = value; } }

        public String Name { get { return _name; } set { _name = value; } }

        public byte[] Header_Standard { get { return _header_Standard; } set { _header_Standard = value; } }

        public byte[] Data { get { return _data; } set { _data = value; } }

        public String Type { get { return _type; } set { _type = value; } }

        public byte Duty { get { return _duty; } set { _duty = value; } }

        public byte Frequency { get { return _frequency; } set { _frequency = value; } }

        public Exits Exit { get { return _exit; } set { _exit = value; } }

        public override string ToString()
        {
            return String.Format("{0} - {1} - {2}", _brand, _model, _name);
        }
    }
}
