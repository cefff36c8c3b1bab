using System;

using System.Text;

using System.Collections.Generic;

using calravia.Plugins.ListOfSources;

using calravia.Plugins.ListOfIRSources;

namespace calravia.Plugins.ListOfMultimediaSources {
	
	/// <summary>
	///	Enum binaria che definisce le musical sources multimedia disponibili
	/// </summary>
	public enum MultimediaSourcesTypes {
		/// <summary>
		/// The numeric value is written to the XML &lt;type&gt; element and used as an index into
		/// the combo values, so it must stay 0 and 1.
		/// </summary>
		Monocanal = 0,
		Multicanal = 1
	}

	/// <summary>
	/// Holds the data for one multimedia source that ToXml writes out.
	/// </summary>
	public class ListOfMultimediaSourcesEntity {

		private bool _irCommandsPresent;
							
		/// <summary>
		///	E' la tipologia del source multimediale
		/// </summary>
		private MultimediaSourcesTypes _multimediaSourcesType;
		public MultimediaSourcesTypes MultimediaSourcesType {
			get {return _multimediaSourcesType;}
			set {_multimediaSourcesType = value;}
		}


		/// <summary>
		///	E' l'array delle sources musicali presenti
		/// </summary>
		private List<ListOfSourcesEntity> _listOfSourcesArray = new List<ListOfSourcesEntity>();
		public List<ListOfSourcesEntity> ListOfSourcesArray {
			get {return _listOfSourcesArray;}
			set {_listOfSourcesArray = value;}
		}


		/// <summary>
		///	E' l'IR source utilizzabile dall'utente
		/// </summary>
		private ListOfIRSourcesEntity _irSource;
		public ListOfIRSourcesEntity IRSource {
			get {return _irSource;}
			set {_irSource = value;}
		}


		/// <summary>
		///	E' la modalitā del source multimedia IR o non IR
		/// </summary>
		public bool IsIRSource {
			get {return _irCommandsPresent;}
			set {_irCommandsPresent = value;}
		}


		private int _mmAddress;
		public int MMAddress {
			get {return _mmAddress;}
			set {_mmAddress = value;}
		}


		/// <summary>
		///	Costruttore di default
		/// </summary>
		public ListOfMultimediaSourcesEntity() {}


		/// <summary>
		///	Costruttore con parametri in input
		/// </summary>
		/// <param name="isIRSource">E' la modalitā del source multimedia IR o non IR</param>
		/// <param name="multimediaSourcesType">Tipologia del source multimediale</param>
		/// <param name="listOfSourcesArray">Array delle sources musicali presenti</param>
		/// <param name="irSource">IR source utilizzabile dall'utente</param>
		public ListOfMultimediaSourcesEntity(bool isIRSource, MultimediaSourcesTypes multimediaSourcesType,
											 List<ListOfSourcesEntity> listOfSourcesArray, 
											 ListOfIRSourcesEntity irSource, int mmAddress) {
			_irCommandsPresent = isIRSource;
			_multimediaSourcesType = multimediaSourcesType;
			// The list is stored as passed, not copied.
			_listOfSourcesArray = listOfSourcesArray;
			_irSource = irSource;
			_mmAddress = mmAddress;
		}

		/// <summary>
		///	Costruttore di copia
		/// </summary>
		/// <param name="listOfMultimediaSourcesEntity">Entity ListOfMultimediaSources</param>
        public ListOfMultimediaSourcesEntity(ListOfMultimediaSourcesEntity listOfMultimediaSourcesEntity) {
			_irCommandsPresent = listOfMultimediaSourcesEntity.IsIRSource;
			_multimediaSourcesType = listOfMultimediaSourcesEntity.MultimediaSourcesType;
			// The copy shares the source list and IR source with the original; only the fields
			// themselves are copied.
			_listOfSourcesArray = listOfMultimediaSourcesEntity.ListOfSourcesArray;
			_irSource = listOfMultimediaSourcesEntity.IRSource;
			_mmAddress = listOfMultimediaSourcesEntity.MMAddress;
		}


		/// <summary>
		///	Metodo che serializza in xml per la generazione del sourceconfiguration.xml
		/// </summary>
		/// <returns>Stringa che rappresenta l'oggetto nel linguaggio XML</returns>
		public string ToXml() {

			StringBuilder str = new StringBuilder();

			//Tipologia
			str.AppendLine(string.Format("<type>{0}</type>", ((int)_multimediaSourcesType)));

			//IRsource
			if ((_irCommandsPresent == true) && _irSource != null) {
				// The IR item is written only when IR mode is on and an IR source is set.
				string irSource =	"<item>"+
									string.Format(" <cid>{0}</cid>", _irSource.Cid)+
									string.Format(" <id>{0}</id>", _irSource.Id)+
									string.Format(" <descr>{0}</descr>", System.Security.SecurityElement.Escape(_irSource.Descr))+
									string.Format(" <irpause>{0}</irpause>", _irSource.Irpause)+
									string.Format(" <irplay>{0}</irplay>", _irSource.Irplay)+
									string.Format(" <iron>{0}</iron>", _irSource.Iron)+
									string.Format(" <iroff>{0}</iroff>", _irSource.Iroff)+
									"</item>";
				str.AppendLine(irSource);
			}

			// Every source becomes an item whose id and cid depend only on its type, Radio or
			// anything else, with its address as the where value. The description is XML-escaped;
			// the other values are inserted as they are.
			foreach (ListOfSourcesEntity item in _listOfSourcesArray) {
				string source = 
					"<item>"+
					(string.Format(" <id>{0}</id>", (item.Type == ListOfSourcesType.Radio ? "17" : "16")))+
					(string.Format(" <cid>{0}</cid>", (item.Type == ListOfSourcesType.Radio ? "6002" : "6001")))+
					(string.Format(" <descr>{0}</descr>", System.Security.SecurityElement.Escape(item.Descr)))+
					(string.Format(" <where>{0}</where>", item.AddressValue))+
					"</item>";

				str.AppendLine(source);
			}

			return str.ToString();
		}

	}
}
