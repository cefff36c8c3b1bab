/*
 * Holds one schedule scenario as four groups of settings (start, stop, activate, deactivate), each
 * a where, what and description string, plus a DefinedConditions value that marks which groups are
 * in use. ScheduleScenarioUtility fills it from XML fragments or from its default values,
 * validates it through ScheduleScenarioItem, and hands out copies made with the copy constructor.
 * Every constructor goes through the public properties, which only store and return the backing
 * fields.
 */
namespace calravia.Plugins.ScheduleScenario
{
	#region Using directives
	#endregion

	/// <summary>
	/// <para>Class      : ScheduleScenarioEntity</para>
	/// <para>Attiny     : Entity stuff</para>
	/// <para>Level      : 2</para>
	/// <para>Category   : Plugins</para>
	/// <para>Languages  : C#</para>
	/// <para>Created on : 05/01/2005</para>
	/// </summary>
	public class ScheduleScenarioEntity
	{
		#region Private data members
		private string _startWhere = null;
		private string _startWhat = null;
		private string _startDescr = null;
		private string _stopWhere = null;
		private string _stopWhat = null;
		private string _stopDescr = null;
		private string _activWhere = null;
		private string _activWhat = null;
		private string _activDescr = null;
		private string _defusWhere = null;
		private string _defusWhat = null;
		private string _defusDescr = null;
		/// <summary>
		/// Flag set read with bitwise AND by GetXmlData and GetDescription; a new instance starts
		/// at the enum's default zero value, so SetXmlData can OR in each flag it finds.
		/// </summary>
		private DefinedConditions _definedCondition;
		#endregion

		#region Constructors
		/// <summary>
		/// Leaves every string null and DefinedCondition at its default; SetXmlData relies on this
		/// empty start and fills only the groups present in the XML.
		/// </summary>
		public ScheduleScenarioEntity()
		{
		}

		/// <summary>
		/// Sets all thirteen values in one call; BuildGraphicalInterface uses it with the Default
		/// values of ScheduleScenarioUtility when there is nothing to edit. The presence argument
		/// becomes DefinedCondition.
		/// </summary>
		public ScheduleScenarioEntity(
			string startWhere, 
			string startWhat, 
			string startDescr,
			string stopWhere, 
			string stopWhat, 
			string stopDescr,
			string activWhere,
			string activWhat,
			string activDescr,
			string defusWhere, 
			string defusWhat,
			string defusDescr,
			DefinedConditions presence
			)
		{ 
			StartWhere = startWhere;
			StartWhat = startWhat;
			StartDescr = startDescr;
			StopWhere = stopWhere;
			StopWhat = stopWhat;
			StopDescr = stopDescr;
			ActivateWhere = activWhere;
			ActivateWhat = activWhat;
			ActivateDescr = activDescr;
			DeactivateWhere = defusWhere;
			DeactivateWhat = defusWhat;
			DeactivateDescr = defusDescr;
			DefinedCondition = presence;
		}

		/// <summary>
		/// Copies each of the thirteen values from the given entity; strings are immutable, so
		/// later edits to the string fields of either object do not reach the other. GetValues uses
		/// this to hand out separate entities. A null argument throws NullReferenceException at the
		/// first property read.
		/// </summary>
		public ScheduleScenarioEntity(ScheduleScenarioEntity scheduleScenarioEntity)
		{
			StartWhere = scheduleScenarioEntity.StartWhere;
			StartWhat = scheduleScenarioEntity.StartWhat;
			StartDescr = scheduleScenarioEntity.StartDescr;
			StopWhere = scheduleScenarioEntity.StopWhere;
			StopWhat = scheduleScenarioEntity.StopWhat;
			StopDescr = scheduleScenarioEntity.StopDescr;
			ActivateWhere = scheduleScenarioEntity.ActivateWhere;
			ActivateWhat = scheduleScenarioEntity.ActivateWhat;
			ActivateDescr = scheduleScenarioEntity.ActivateDescr;
			DeactivateWhere = scheduleScenarioEntity.DeactivateWhere;
			DeactivateWhat = scheduleScenarioEntity.DeactivateWhat;
			DeactivateDescr = scheduleScenarioEntity.DeactivateDescr;
			DefinedCondition = scheduleScenarioEntity.DefinedCondition;
		}
		#endregion

		#region Properties
		/// <summary>
		/// <para>Description</para>
		/// <para>Get/Set</para>
		/// </summary>
		public string StartWhere
		{
			get
			{
				return _startWhere;
			}
			set
			{
				_startWhere = value;
			}
		}

		/// <summary>
		/// <para>Description</para>
		/// <para>Get/Set</para>
		/// </summary>
		public string StartWhat
		{
			get
			{
				return _startWhat;
			}
			set
			{
				_startWhat = value;
			}
		}

		/// <summary>
		/// <para>Description</para>
		/// <para>Get/Set</para>
		/// </summary>
		public string StartDescr
		{
			get
			{
				return _startDescr;
			}
			set
			{
				_startDescr = value;
			}
		}

		/// <summary>
		/// <para>Description</para>
		/// <para>Get/Set</para>
		/// </summary>
		public string StopWhere
		{
			get
			{
				return _stopWhere;
			}
			set
			{
				_stopWhere = value;
			}
		}

		/// <summary>
		/// <para>Description</para>
		/// <para>Get/Set</para>
		/// </summary>
		public string StopWhat
		{
			get
			{
				return _stopWhat;
			}
			set
			{
				_stopWhat = value;
			}
		}

		/// <summary>
		/// <para>Description</para>
		/// <para>Get/Set</para>
		/// </summary>
		public string StopDescr
		{
			get
			{
				return _stopDescr;
			}
			set
			{
				_stopDescr = value;
			}
		}

		/// <summary>
		/// <para>Description</para>
		/// <para>Get/Set</para>
		/// </summary>
		public string ActivateWhere
		{
			// The Activate properties store into the _activ fields and the Deactivate ones into
			// the _defus fields; in the XML these two groups use the attiva and disattiva element
			// names.
			get
			{
				return _activWhere;
			}
			set
			{
				_activWhere = value;
			}
		}

		/// <summary>
		/// <para>Description</para>
		/// <para>Get/Set</para>
		/// </summary>
		public string ActivateWhat
		{
			get
			{
				return _activWhat;
			}
			set
			{
				_activWhat = value;
			}
		}

		/// <summary>
		/// <para>Description</para>
		/// <para>Get/Set</para>
		/// </summary>
		public string ActivateDescr
		{
			get
			{
				return _activDescr;
			}
			set
			{
				_activDescr = value;
			}
		}

		/// <summary>
		/// <para>Description</para>
		/// <para>Get/Set</para>
		/// </summary>
		public string DeactivateWhere
		{
			get
			{
				return _defusWhere;
			}
			set
			{
				_defusWhere = value;
			}
		}

		/// <summary>
		/// <para>Description</para>
		/// <para>Get/Set</para>
		/// </summary>
		public string DeactivateWhat
		{
			get
			{
				return _defusWhat;
			}
			set
			{
				_defusWhat = value;
			}
		}

		/// <summary>
		/// <para>Description</para>
		/// <para>Get/Set</para>
		/// </summary>
		public string DeactivateDescr
		{
			get
			{
				return _defusDescr;
			}
			set
			{
				_defusDescr = value;
			}
		}

		public DefinedConditions DefinedCondition
		{
			get
			{
				return _definedCondition;
			}
			set
			{
				_definedCondition = value;
			}
		}

		#endregion
	}
}
