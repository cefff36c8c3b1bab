using System;

namespace calravia.common.GeneralParameters.Model
{
    /// <summary>
    /// Azione di un evento (id del nodo event di genpars.xml).
    /// </summary>
    enum EventType
    {
        undefined,
        enable_property,
        disable_property,
        hide_property,
        show_property,
        set_property_value,
        reset_to_default
    }

    /// <summary>
    /// Confronto tra il valore del parametro origine e il conditionValue.
    /// </summary>
    enum ConditionOperator
    {
        Undefined,
        Equal,
        NotEqual,
        GreaterThan,
        LessThan,
        GreaterEqualThan,
        LessEqualThan,
        In,
        ContainsStr,
        StartWith,
        EndWith
    }

    /// <summary>
    /// Evento: quando il valore del parametro Origin soddisfa la condizione, l'azione Type si
    /// applica al parametro Target.
    /// </summary>
    class Event
    {
        /// <summary>Numero massimo di eventi in cascata eseguiti da una modifica.</summary>
        public static int MaxCycle = 10;

        public string Id { get; set; } = "";
        public EventType Type { get; set; }
        public int Priority { get; set; }
        public string Origin { get; set; } = "";
        public bool OnlyOnInit { get; set; }
        public bool Recursive { get; set; } = true;
        public string Target { get; set; } = "";
        public ConditionOperator CondOperator { get; set; }
        public string ConditionValue { get; set; } = "";
        public string TargetValue { get; set; } = "";
        public bool TargetLocalize { get; set; }
    }
}
