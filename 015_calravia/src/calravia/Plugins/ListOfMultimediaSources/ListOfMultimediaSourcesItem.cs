using System;

using System.Collections.Generic;

using calravia.Plugins.ListOfSources;

using calravia.Plugins.ListOfIRSources;

namespace calravia.Plugins.ListOfMultimediaSources {
	
	/// <summary>
	///	Classe che rappresenta un'item dela PRP ListOfMultimediaSources 
	/// </summary>
	public class ListOfMultimediaSourcesItem : PluginsItem {

		#region D A T A   M E M B E R S

		/// <summary>
		/// The entity is a copy made by the copy constructor, but its source list is replaced each
		/// time the getter below runs.
		/// </summary>
		private ListOfMultimediaSourcesEntity _listOfMultimediaSourcesEntity;
		/// <summary>
		/// The editable item wrappers the grid works on; the entity's list is rebuilt from these
		/// only when ListOfMultimediaSources is read.
		/// </summary>
		private readonly List<ListOfSourcesItem> _listOfSourcesItemArray;

		#endregion D A T A   M E M B E R S

		#region C O S T R U T T O R E

		/// <summary>
		/// Costruttore con l'entity in input
		/// </summary>
		public ListOfMultimediaSourcesItem(ListOfMultimediaSourcesEntity entity) {
			_listOfMultimediaSourcesEntity = new ListOfMultimediaSourcesEntity(entity);
			_listOfSourcesItemArray = new List<ListOfSourcesItem>();

			foreach (ListOfSourcesEntity item in entity.ListOfSourcesArray) {
				_listOfSourcesItemArray.Add(new ListOfSourcesItem(item));
			}
		}

		#endregion C O S T R U T T O R E

		#region M E T H O D   M E M B E R S

		/// <summary>
		/// Ritorna il listOfMultimediaSources
		/// </summary>
		public ListOfMultimediaSourcesEntity ListOfMultimediaSources {
			// Setting a new entity rebuilds the item list from the new entity's sources.
			set {
				_listOfMultimediaSourcesEntity = value;
				_listOfSourcesItemArray.Clear();
				foreach (ListOfSourcesEntity item in value.ListOfSourcesArray) {
					_listOfSourcesItemArray.Add(new ListOfSourcesItem(item));
				}
			}
			get {
				// Each read replaces the entity's list with the wrappers' current entities, so
				// edits made through GetListOfSourcesArray show up here.
				_listOfMultimediaSourcesEntity.ListOfSourcesArray = new List<ListOfSourcesEntity>();
				foreach (ListOfSourcesItem item in _listOfSourcesItemArray) {
					_listOfMultimediaSourcesEntity.ListOfSourcesArray.Add(item.ListOfSourcesEntity);
				}

				return _listOfMultimediaSourcesEntity;
			}
		}

		/// <summary>
		///	Restituisce la modalitā del source multimedia IR o non IR
		/// </summary>
		/// <returns>Modalitā d'IR</returns>
		public bool GetIRModality() {
			return _listOfMultimediaSourcesEntity.IsIRSource;
		}


		/// <summary>
		///	Restituisce l'indirizzo del source multimediale
		/// </summary>
		/// <returns>Indirizzo del source multimediale</returns>
		public int GetMMAddress() {
			return _listOfMultimediaSourcesEntity.MMAddress;
		}


		/// <summary>
		///	Restituisce la tipologia del source multimediale
		/// </summary>
		/// <returns>Tipologia del source multimediale</returns>
		public MultimediaSourcesTypes GetMultimediaSourcesType() {
			return _listOfMultimediaSourcesEntity.MultimediaSourcesType;
		}


		/// <summary>
		///	Setta la la tipologia del source multimediale
		/// </summary>
        /// <param name="value">Tipologia del source multimediale</param>
		public void SetMultimediaSourcesType(MultimediaSourcesTypes value) {
			_listOfMultimediaSourcesEntity.MultimediaSourcesType = value;
		}


		/// <summary>
		///	Restituisce l'array delle sources musicali presenti
		/// </summary>
		/// <returns>Array delle sources musicali presenti</returns>
		public List<ListOfSourcesItem> GetListOfSourcesArray() {
			// Returns the live list; the panel adds, removes and edits sources directly through
			// it.
			return _listOfSourcesItemArray;
		}


		/// <summary>
		///	Restituisce l'IR source utilizzabile dall'utente
		/// </summary>
		/// <returns>IR source utilizzabile dall'utente</returns>
		public ListOfIRSourcesEntity GetIRSource() {
			return _listOfMultimediaSourcesEntity.IRSource;
		}


		/// <summary>
		///	Setta l'IR source utilizzabile dall'utente
		/// </summary>
		/// <param name="value">Parametri da aggiungere all'entity</param>
		public void SetIRSource(ListOfIRSourcesEntity value) {
			_listOfMultimediaSourcesEntity.IRSource = value;
		}


		/// <summary>
		///	Il parametro č sempre corretto
		/// </summary>
		public bool IsValid() {
			return true;
		}

		#endregion M E T H O D   M E M B E R S

	}

}
