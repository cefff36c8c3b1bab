/*
 * Shows one multimedia-source item as a property grid and edits that item in place. Populate takes
 * the first element of the passed list and builds rows with fixed ids: 1 for the channel type, 2
 * and 3 for the IR source, then i*10+1 to i*10+4 for source i. The change, drop-down and button
 * handlers map those ids back to fields of the item. Add and delete clicks from the item manager
 * change the item's source list and rebuild the grid through RePopulate, which reuses the item
 * stored by the last Populate call with a list. On the form's confirm click the addresses and
 * count are checked, and if all checks pass, ConfirmClicked hands the same list back.
 */
using System;

using System.Text;

using System.Drawing;

using System.Windows.Forms;

using System.Collections;

using calravia.common.Logging;

using calravia.common.Exceptions;

using calravia.Plugins.ListOfSources;

using calravia.Plugins.ListOfIRSources;

using VisualHint.SmartPropertyGrid;



namespace calravia.Plugins.ListOfMultimediaSources {

	/// <summary>

	///	Classe che gestisce le proprietą del plugin PRP_ListOfMultimediaSources.

	/// </summary>

	public class PrpListOfMultimediaSources : TiPropertyGrid {

		#region C O S T R U T T O R E

		/// <summary>
		/// Hooks the shared plugin form's confirm click and, when an item manager exists, its add
		/// and delete clicks, so those buttons drive this grid; it then loads the icons.
		/// </summary>
		internal PrpListOfMultimediaSources() {

			((PluginsForm)(ListOfMultimediaSourcesUtility.PlugForm)).ConfirmClicked += new ConfirmClickedEventHandler(GetForm_ConfirmClicked);

			if (ListOfMultimediaSourcesUtility.ItemManager != null) {
				ListOfMultimediaSourcesUtility.ItemManager.AddClicked += new AddClickedEventHandler(GetItemManger_AddClicked);
				ListOfMultimediaSourcesUtility.ItemManager.DeleteClicked += new DeleteClickedEventHandler(GetItemManger_DeleteClicked);
			}

			// Creo tutti i resources manager necessari

			this.ImgResourceManager = new System.Resources.ResourceManager("ListOfMultimediaSources.MainResources", System.Reflection.Assembly.GetExecutingAssembly());

			// Creo le image list per le categorie

			this.ImageListValues = new ImageList[2];

			for (int i = 0; i < ImageListValues.Length; i++) {
				this.ImageListValues[i] = new System.Windows.Forms.ImageList();
			}

			// Creo le icone relative alle categorie

			base.FillValuesIcons((Icon)this.ImgResourceManager.GetObject("movie"), 0, 1);
			// Image list 0 receives the movie icon, used by the grid and the root row; image list
			// 1 receives the radio and record icons, used beside each source's type row.
			base.FillValuesIcons((Icon)this.ImgResourceManager.GetObject("radio"), 1, 1);
			base.FillValuesIcons((Icon)this.ImgResourceManager.GetObject("record"), 1, 1);


			// Riempio la lista delle immagini con quella desiderata

			base.ImageList = this.ImageListValues[0];

		}

		#endregion C O S T R U T T O R E

		/// <summary>
		/// The item manager's delete and add clicks go straight to DeleteItem and AddItem, which
		/// also rebuild the grid.
		/// </summary>
		private void GetItemManger_DeleteClicked() {
			this.DeleteItem();
		}

		private void GetItemManger_AddClicked() {
			this.AddItem();
		}

		/// <summary>
		/// Runs the checks in order; each one shows an error and returns at its first failure, so
		/// ConfirmClicked is raised only when every check passes.
		/// </summary>
		private void GetForm_ConfirmClicked() {

			// Controllo sugli indirizzi

            foreach (ListOfSourcesItem item in _tmpItem.GetListOfSourcesArray())
            {
                // A source may not use the same address as the multimedia source itself.
                if (item.GetAddressValue() == _tmpItem.GetMMAddress())
                {
                    MessageBox.Show(ListOfMultimediaSourcesUtility.RM.GetString("mmAddressUsed", _tmpItem.GetMMAddress()),
									ListOfMultimediaSourcesUtility.RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }
            }

			// Controllo sul numero di item e sull'indirizzo

            int maxItemNumbers = ((MultimediaSourcesTypes)_tmpItem.GetMultimediaSourcesType() == MultimediaSourcesTypes.Monocanal) ? 8 : 3;

	        // The limit is 8 sources for Monocanal and 3 otherwise, and reaching it exactly is
	        // allowed; for example, a ninth monocanal source fails.
	        if (_tmpItem.GetListOfSourcesArray().Count > maxItemNumbers) {
		        MessageBox.Show(ListOfMultimediaSourcesUtility.RM.GetString("maxNumberReached", maxItemNumbers), 
                                ListOfMultimediaSourcesUtility.RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
	        }

            // The address bound is one above the count limit: 9 for Monocanal and 4 for
            // Multicanal. For example, a multicanal source at address 5 is rejected. No lower
            // bound is checked here.
            maxItemNumbers = ((MultimediaSourcesTypes)_tmpItem.GetMultimediaSourcesType() == MultimediaSourcesTypes.Monocanal) ? 9 : 4;

	        foreach (ListOfSourcesItem item in _tmpItem.GetListOfSourcesArray()) {
		        if (item.GetAddressValue() > maxItemNumbers) {
                    MessageBox.Show(ListOfMultimediaSourcesUtility.RM.GetString("maxAddressReached", maxItemNumbers), 
                                    ListOfMultimediaSourcesUtility.RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
			        return;
		        }
	        }

			// Controllo sugli indirizzi duplicati

			for (int i = 0; i < _tmpItem.GetListOfSourcesArray().Count - 1; i++) {

		        // Compares each pair once (j > i), so n sources take n(n-1)/2 comparisons; the
		        // first equal pair stops the confirm.
		        for (int j = i + 1; j < _tmpItem.GetListOfSourcesArray().Count; j++) {

			        if (_tmpItem.GetListOfSourcesArray()[i].GetAddressValue() == 
				        _tmpItem.GetListOfSourcesArray()[j].GetAddressValue()) {

                        MessageBox.Show(ListOfMultimediaSourcesUtility.RM.GetString("duplicateAddress"),
                                        ListOfMultimediaSourcesUtility.RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);							
					    return;
				    }
			    }	
			}

			// Passes on the list given to Populate; its first element is _tmpItem, which the
			// handlers have already changed in place.
			this.ConfirmClicked(this._tmpItemList);

		}

		/// <summary>
		/// Ids restart at 0 so the rebuilt rows get the same numbering. The null arguments make
		/// Populate keep the stored label and item, so Populate must have run once with a list
		/// before this.
		/// </summary>
		public override void RePopulate(int focusIndex) {

			// id

			this.Id = 0;

			// Pulizia griglia

			this.Clear();

			// Ripopolo

			this.Populate(null, null, focusIndex);

		}

		/// <summary>
		/// This overload builds nothing.
		/// </summary>
		public override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex, bool isMultiple, bool isPointToPoint) {}

		/// <summary>
		/// Rows are added in a fixed order because each row takes its id from the running Id
		/// counter, and every handler identifies rows by those ids.
		/// </summary>
		public override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex) {
            bool comboDefaultValue = false;
            
            try {

				// label
				if (label != null) {
					this.Label = label;
				}

				// Preferenze

				if (tmpPluginsItemList != null) {
					this._tmpItemList = tmpPluginsItemList;
					// Only the first list element is shown and edited; the list itself is kept
					// only to be passed back on confirm.
					this._tmpItem = (ListOfMultimediaSourcesItem) tmpPluginsItemList[0];
				}


				// Numero di elementi della lista dei messaggi

				this.ElementNumber = this._tmpItem.GetListOfSourcesArray().Count;


				// Gestione del bottone della rimozione degli item

				if (this.ElementNumber == 0) {					
					((PluginsForm)ListOfMultimediaSourcesUtility.PlugForm).uiButtonRemove.Enabled = false;
				} else {
					((PluginsForm)ListOfMultimediaSourcesUtility.PlugForm).uiButtonRemove.Enabled = true;					
				}

                // Add stays enabled only while there are fewer than 8 sources (Monocanal) or 3
                // (otherwise), matching the count check on confirm; for example, 3 multicanal
                // sources disable it.
                int maxItemNumbers = ((MultimediaSourcesTypes)_tmpItem.GetMultimediaSourcesType() == MultimediaSourcesTypes.Monocanal) ? 8 : 3;

                if (this.ElementNumber < maxItemNumbers) {
					((PluginsForm)ListOfMultimediaSourcesUtility.PlugForm).uiButtonAdd.Enabled = true;
				} else {
                    ((PluginsForm)ListOfMultimediaSourcesUtility.PlugForm).uiButtonAdd.Enabled = false;
				}


				// Comincio il popolamento della griglia

		        this.BeginUpdate();

                // After RePopulate, Id is 0, so the root takes id 0 and the combo below takes 1,
                // the id the handlers treat as the channel type.
                this.RootEnum = this.AppendRootCategory(this.Id++, this.Label);

		        this.RootEnum.Property.ImageIndex = 0;		
				this.RootEnum.Property.Comment = ListOfMultimediaSourcesUtility.RM.GetString("listOfMultimediaSourcesDesc");
		                
		        // Parametri generali
                comboDefaultValue = (MultimediaSourcesTypes)_tmpItem.GetMultimediaSourcesType() == MultimediaSourcesTypes.Monocanal;
                // The combo shows the monocanal text when the item is Monocanal, otherwise the
                // multicanal text, and it stays enabled.
                PrintCombo(this.RootEnum, "multimediaSourcesType", comboDefaultValue , true);

                // IR source
                PropertyEnumerator subCategoryIRSource = base.AppendSubCategory(this.RootEnum, this.Id++, ListOfMultimediaSourcesUtility.RM.GetString("irSource"));
		        // The IR subcategory takes id 2 and its value row takes id 3;
		        // OnPropertyButtonClicked rewrites that row through FindProperty(3).
		        subCategoryIRSource.Property.Tag = "OK";
                // The IR rows are still shown but disabled when the item is not in IR mode.
                if (!_tmpItem.GetIRModality())
                {
                    base.EnableProperty(subCategoryIRSource, false);
                }
		        		         
		        string strName = (_tmpItem.GetIRSource() == null) ? ListOfMultimediaSourcesUtility.RM.GetString("noIRSourceValue") : _tmpItem.GetIRSource().Descr;
                PropertyEnumerator enumIRSourceProperty = base.AppendManagedProperty(subCategoryIRSource, this.Id++, 
                                                                                     ListOfMultimediaSourcesUtility.RM.GetString("irSourceValue"), typeof(string), strName, 
                                                                                     ListOfMultimediaSourcesUtility.RM.GetString("irSourceValueDesc"));
		        enumIRSourceProperty.Property.Tag = "OK";
		        // The button feel makes this row raise OnPropertyButtonClicked; it is the only row
		        // in this grid given that feel.
		        enumIRSourceProperty.Property.Feel = base.GetRegisteredFeel("button");


				// Preferenze

		        if (this.ElementNumber > 0) {

			        for (int i = 1; i <= this.ElementNumber; i++) {

				        // Each source i gets its own decade of ids: subcategory i*10+1, address
				        // i*10+2, description i*10+3, type i*10+4. For example, the second source
				        // uses 21 to 24. The handlers switch on the last digit and get the list
				        // index back from the tens.
				        this.Id = i * 10 + 1;

                        ListOfSourcesItem item = this._tmpItem.GetListOfSourcesArray()[i - 1];

						PropertyEnumerator subCategory = base.AppendSubCategory(this.RootEnum, this.Id++, ListOfMultimediaSourcesUtility.RM.GetString("listOfSourcesInd", i.ToString()));
						subCategory.Property.Tag = "OK";
                        PropertyEnumerator enumProperty = base.AppendManagedProperty(subCategory, this.Id++, ListOfMultimediaSourcesUtility.RM.GetString("address"),
                                                                                     typeof(Int32), item.GetAddressValue(), ListOfMultimediaSourcesUtility.RM.GetString("addressDesc"));
						enumProperty.Property.Tag = "OK";
                        enumProperty = base.AppendManagedProperty(subCategory, this.Id++, ListOfMultimediaSourcesUtility.RM.GetString("description"),
                                                                  typeof(string), item.GetDescription(), ListOfMultimediaSourcesUtility.RM.GetString("descriptionDesc"));
						enumProperty.Property.Tag = "OK";

						// Specifico che la descrizione č una descrizione libera e come si comporta

						enumProperty.Property.Feel = base.GetRegisteredFeel("maskededit");
						// The mask allows up to 20 characters in the description.
						enumProperty.Property.Value.Look = new VisualHint.SmartPropertyGrid.PropertyMaskedEditLook("CCCCCCCCCCCCCCCCCCCC", ' ');				
						enumProperty.Property.Value.Validator = new PropertyValidatorGenericText(enumProperty, ListOfMultimediaSourcesUtility.RM);

                        // Dispositivi
                        string deviceName = string.Empty;
                        // Types other than Radio and Aux leave the type row empty.
                        switch (item.GetType())
                        {
                            case ListOfSourcesType.Radio:
                                deviceName = ListOfMultimediaSourcesUtility.RM.GetString("radio");
                                break;

                            case ListOfSourcesType.Aux:
                                deviceName = ListOfMultimediaSourcesUtility.RM.GetString("aux");
                                break;
                        }
                        PropertyEnumerator enumerator = base.AppendManagedProperty(subCategory, this.Id++, 
                                                                                   ListOfMultimediaSourcesUtility.RM.GetString("type"), typeof(string), 
                                                                                   deviceName, ListOfMultimediaSourcesUtility.RM.GetString("typeDesc"));																			    						
				        enumerator.Property.Tag = "OK"; 
				        enumerator.Property.Value.ImageSize = new Size(16, 16);					
				        // Type rows take their icons from image list 1, which holds the radio and
				        // record icons.
				        enumerator.Property.Value.ImageList = this.ImageListValues[1];
			        }
		        }

				// Finisco di popolare la griglia e seleziono la property giusta

		        this.EndUpdate();
                // Selects the row whose id is focusIndex, such as the address row of a newly added
                // source.
                this.SelectProperty((PropertyEnumerator) this.FindProperty(focusIndex).GetVisibleDeepEnumerator());
		        
            } catch (Exception exc) {

                // Failures are logged and rethrown as a BTException, wrapped if needed; the
                // finally block still re-enables confirm.
                ListOfMultimediaSourcesUtility.LogException("[PrpListOfMultimediaSources][Populate]", exc);
                
					// Rilancio l'eccezione solo se č cosě importante da non farla
					if (exc is BTException) {
						throw;
					} else {
						throw new BTException(ListOfMultimediaSourcesUtility.RM.GetString("cantGeneratePlugin"), exc);
					}
            } finally {

				this.CommentsForeColor = Color.Black;
				((PluginsForm)ListOfMultimediaSourcesUtility.PlugForm).uiButtonConfirm.Enabled = true;

            }
        }		

		/// <summary>
		/// Appends the drop-down row labelled by the resource key (its comment is key + "Desc") with
		/// the next id, showing the first of its two values (OnDisplayedValuesNeeded) when
		/// isFirstValue, else the second; enabled tells whether the user may change it.
		/// </summary>
		private void PrintCombo(PropertyEnumerator parent, string key, bool isFirstValue, bool enabled) {

			int id = this.Id++;
			string value = ListOfMultimediaSourcesUtility.RM.GetString(isFirstValue ? "monocanal" : "multicanal");
			PropertyEnumerator combo = base.AppendManagedProperty(parent, id, ListOfMultimediaSourcesUtility.RM.GetString(key), typeof(string),
																  value, ListOfMultimediaSourcesUtility.RM.GetString(key + "Desc"));
			combo.Property.Tag = "OK";
			combo.Property.Feel = base.GetRegisteredFeel("list");
			base.EnableProperty(combo, enabled);

		}

		/// <summary>
		/// The isMultiple flag is ignored; the grid always shows a single item.
		/// </summary>
		public override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex, bool isMultiple) {
			this.Populate(label, tmpPluginsItemList, focusIndex);
		}

		/// <summary>
		/// Supplies the drop-down choices. Id 1 is matched exactly; every other row is matched by
		/// the last decimal digit of its id.
		/// </summary>
		protected override void OnDisplayedValuesNeeded(DisplayedValuesNeededEventArgs e) {
	        
			try {
				
				base.OnDisplayedValuesNeeded (e);

				string[] arrayValues = null;

				int enumeratorId = e.PropertyEnum.Property.Id;

				// Takes the last decimal digit of the id; for example, 34 gives 4.
				int propertyInd	 = int.Parse(enumeratorId.ToString().Substring(enumeratorId.ToString().Length - 1, 1));

				switch (enumeratorId) {

					case 1:
						// Tipo di multimedia source
						arrayValues = new string[2];
						// Each text sits at the index equal to the enum value, 0 for Monocanal and
						// 1 for Multicanal, so OnPropertyChanged can map the selected index
						// straight back.
						arrayValues[(int)MultimediaSourcesTypes.Monocanal] = ListOfMultimediaSourcesUtility.RM.GetString("monocanal");
						arrayValues[(int)MultimediaSourcesTypes.Multicanal] = ListOfMultimediaSourcesUtility.RM.GetString("multicanal");
						break;

					default:

						switch (propertyInd) {

							// Ids ending in 2 are address rows. They offer 1 to 9 whatever the
							// channel type, and the confirm check narrows this to 4 for
							// Multicanal. The IR subcategory, id 2, also ends in 2.
							case 2:
								// Indirizzo
								arrayValues = new string[9];
								for (int i = 0; i < arrayValues.Length; i++) {
									arrayValues[i] = (i + 1).ToString();
								}
								break;

							// Ids ending in 4 are the sources' type rows. The array has two slots,
							// so the Radio and Aux values must be 0 and 1.
							case 4:
								// IR Source
								arrayValues = new string[2];
								arrayValues[(int)ListOfSourcesType.Radio] = ListOfMultimediaSourcesUtility.RM.GetString("radio");
								arrayValues[(int)ListOfSourcesType.Aux] = ListOfMultimediaSourcesUtility.RM.GetString("aux");
								break;

						}

						break;

				}

				// Rows matched by no case get null.
				e.DisplayedValues = arrayValues;
				
			} catch (Exception exc) {

				ListOfMultimediaSourcesUtility.LogException("[PrpListOfMultimediaSources][OnDisplayedValuesNeeded]", exc);
				
				// Rilancio l'eccezione solo se č cosě importante da non farla
					if (exc is BTException) {
						throw;
					} else {
						throw new BTException(ListOfMultimediaSourcesUtility.RM.GetString("cantGeneratePlugin"), exc);
					}
			}

		}

		/// <summary>
		/// Writes each edited row back into _tmpItem without rebuilding the grid.
		/// </summary>
		protected override void OnPropertyChanged(PropertyChangedEventArgs e) {

			try {

				base.OnPropertyChanged(e);
					                
				string trimmedDisplayStringWithoutLook = e.PropertyEnum.Property.Value.DisplayStringWithoutLook.Trim();
				int enumeratorId = e.PropertyEnum.Property.Id;

				int propertyInd	 = int.Parse(enumeratorId.ToString().Substring(enumeratorId.ToString().Length - 1, 1));

                if (enumeratorId == 1)  //Source type
                {
						// Index 0 means Monocanal and any other index Multicanal, following the
						// order built in OnDisplayedValuesNeeded.
						_tmpItem.SetMultimediaSourcesType(e.SelectedIndex == 0 ? MultimediaSourcesTypes.Monocanal : MultimediaSourcesTypes.Multicanal);
				}
				else {

					// Only source rows (ids above 10) are mapped here; the IR value row changes
					// through the button handler instead.
					if (enumeratorId > 10) {
						
						switch (propertyInd) {

							case 2:
								// Valore indirizzo
								int indexVal = (enumeratorId - 2) / 10 - 1;

								// The index is (id - 2) / 10 - 1; for example, id 32 gives 2, the
								// third source. Text that is not an integer makes int.Parse throw,
								// and the catch turns that into a BTException.
								_tmpItem.GetListOfSourcesArray()[indexVal].SetAddressValue(int.Parse(trimmedDisplayStringWithoutLook));

								break;

							case 3:
								// Descrizione
								int indexDesc = (enumeratorId - 3) / 10 - 1;

								// The description is stored trimmed, at index (id - 3) / 10 - 1.
								_tmpItem.GetListOfSourcesArray()[indexDesc].SetDescritpion(trimmedDisplayStringWithoutLook);

								break;

							case 4:
								// Tipo
								int indexType = (enumeratorId - 4) / 10 - 1;

								// Index 0 is Radio and any other index is Aux.
								if (e.SelectedIndex == 0) { // Radio

									_tmpItem.GetListOfSourcesArray()[indexType].SetType(ListOfSourcesType.Radio);

								} else { // Aux

                                    _tmpItem.GetListOfSourcesArray()[indexType].SetType(ListOfSourcesType.Aux);
	                        
								}

								break;

						}
					}
				}
                
            } catch (Exception exc) {

                ListOfMultimediaSourcesUtility.LogException("[PrpListOfMultimediaSources][OnPropertyChanged]", exc);

                // Rilancio l'eccezione solo se č cosě importante da non farla
					if (exc is BTException) {
						throw;
					} else {
						throw new BTException(ListOfMultimediaSourcesUtility.RM.GetString("cantGeneratePlugin"), exc);
					}

            }

		}

		/// <summary>
		/// Handles the IR value row's button. It opens the IR source picker, seeded with the
		/// current IR source, and stores the choice unless the picker was cancelled.
		/// </summary>
		protected override void OnPropertyButtonClicked(PropertyButtonClickedEventArgs e) {

			try {

				base.OnPropertyButtonClicked(e);
				
				//Lauch plugin source ir source
                ListOfIRSourcesUtility listOfIRSourcesUtility = new ListOfIRSourcesUtility(ListOfMultimediaSourcesUtility.Lang, false, 1, false);
                ArrayList arrayListIRSourceToShow = new ArrayList();
				// With no current IR source, the picker opens with no preset values.
				if (_tmpItem.GetIRSource() != null)
                {
					arrayListIRSourceToShow.Add(this._tmpItem.GetIRSource());
					listOfIRSourcesUtility.SetValues(arrayListIRSourceToShow);
				}
				listOfIRSourcesUtility.SetRange(ListOfMultimediaSourcesUtility.RangeId, ListOfMultimediaSourcesUtility.RangeDesc);
				listOfIRSourcesUtility.Show();        			

				//Chiusura con annulla
				if (listOfIRSourcesUtility.GetResponse() == Response.BUTTONCANCEL_CLICKED) {
					// Cancel leaves both the item and the row unchanged.
					return;
				}

                // Se non ho selezionato nessun IR source e lo prendo dall'utility
                arrayListIRSourceToShow = listOfIRSourcesUtility.GetValues();
				// An empty result clears the IR source; otherwise only the first returned entry is
				// kept.
				if (arrayListIRSourceToShow.Count == 0) {
					this._tmpItem.SetIRSource(null);
				} else {
					this._tmpItem.SetIRSource((ListOfIRSourcesEntity) arrayListIRSourceToShow[0]);
				}

				e.PropertyChanged = true;

				// Devo fare la replace perchč potrebbe essermi stato restituito un array
				// vuoto in caso di " Nessun elemento Ir associato "
                base.FindProperty(3).Property.Value.SetValue((this._tmpItem.GetIRSource() == null) ?
                                                             ListOfMultimediaSourcesUtility.RM.GetString("noIRSourceValue") : this._tmpItem.GetIRSource().Descr);

            } catch (Exception exc) {

				ListOfMultimediaSourcesUtility.LogException("[PrpOpenFrame][OnPropertyClicked]", exc);

                // Rilancio l'eccezione solo se č cosě importante da non farla
					if (exc is BTException) {
						throw;
					} else {
						throw new BTException(ListOfMultimediaSourcesUtility.RM.GetString("cantGeneratePlugin"), exc);
					}

            }

		}

		/// <summary>
		/// Appends a source with the ListOfSourcesUtility defaults. There is no count check here,
		/// because Populate disables Add once the limit is reached.
		/// </summary>
		private void AddItem() {

            try {

                ListOfSourcesUtility listOfSourcesUtility = new ListOfSourcesUtility(ListOfMultimediaSourcesUtility.Lang, false, 1);
                this._tmpItem.GetListOfSourcesArray().Add(new ListOfSourcesItem(new ListOfSourcesEntity(
                                                          ListOfSourcesUtility.DefaultAddressValue, ListOfSourcesUtility.DefaultDescr, ListOfSourcesUtility.DefaultType)));

		        // ElementNumber still holds the count from before the add, so this is the new
		        // source's address row; for example, with 2 sources focusId is 32.
		        int focusId = 10 * (ElementNumber + 1) + 2;

				// Rinfresco

				this.RePopulate(focusId);
				// focusId + 2 is the type row, the last row of the new block, so the whole block
				// is scrolled into view.
				this.EnsureVisible(this.FindProperty(focusId + 2));
				
				this.Focus();

            }  catch (Exception exc) {

                ListOfMultimediaSourcesUtility.LogException("[PrpListOfMultimediaSources][AddItem]", exc);
                
                // Rilancio l'eccezione solo se č cosě importante da non farla
					if (exc is BTException) {
						throw;
					} else {
						throw new BTException(ListOfMultimediaSourcesUtility.RM.GetString("cantGeneratePlugin"), exc);
					}

            }

		}

		/// <summary>
		/// Removes the source whose block contains the selected row. Nothing happens when the root,
		/// the type combo or an IR row is selected (ids 10 or below).
		/// </summary>
		private void DeleteItem() {

            try {

                int enumeratorId		= this.SelectedPropertyEnumerator.Property.Id;
			    string strPropertyInd	= enumeratorId.ToString().Substring(enumeratorId.ToString().Length - 1, 1);

                if (ElementNumber > 0 && enumeratorId > 10) {
		        
                    // Strips the last digit and the decade offset; for example, selected id 23 or
                    // 21 both give index 1, the second source.
                    int indexRemove = (enumeratorId - int.Parse(strPropertyInd)) / 10 - 1;				

                    this._tmpItem.GetListOfSourcesArray().RemoveAt(indexRemove);

			        int focusId;
			        // ElementNumber is still the count from before removal. Removing the last
			        // source focuses the address row of the source before it; otherwise focus goes
			        // to the source that moved into the freed slot. With 3 sources, removing index
			        // 2 gives 22 and removing index 0 gives 12. Removing the only source gives 2,
			        // the IR subcategory.
			        if (indexRemove == ElementNumber - 1) {
				        focusId = 10 * (ElementNumber - 1) + 2;
			        } else {
				        focusId = 10 * (indexRemove + 1) + 2;
			        }

                    // Rinfresco

			        this.RePopulate(focusId);
			        this.EnsureVisible(this.FindProperty(focusId + 2));
			        
			        this.Focus();

                }

            } catch (Exception exc) {

                ListOfMultimediaSourcesUtility.LogException("[PrpListOfMultimediaSources][DeleteItem]", exc);

                // Rilancio l'eccezione solo se č cosě importante da non farla
					if (exc is BTException) {
						throw;
					} else {
						throw new BTException(ListOfMultimediaSourcesUtility.RM.GetString("cantGeneratePlugin"), exc);
					}
            }

		}

		/// <summary>
		/// Raised only by a confirm click that passed every check, carrying the list given to
		/// Populate.
		/// </summary>
		public event PrpListOfMultimediaSourcesConfirmClickedEventHandler ConfirmClicked;
		private ArrayList _tmpItemList;
		/// <summary>
		/// The first element of that list; Populate sets it, and every handler edits it in place.
		/// </summary>
		private ListOfMultimediaSourcesItem _tmpItem;

	}

	public delegate void PrpListOfMultimediaSourcesConfirmClickedEventHandler(ArrayList tmpItemList);

}
