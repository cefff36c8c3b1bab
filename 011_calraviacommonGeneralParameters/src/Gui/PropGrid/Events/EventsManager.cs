using System;
using System.Collections.Generic;
using System.Globalization;

using calravia.common.GeneralParameters.Model;
using calravia.common.GeneralParameters.Internationalization;
using calravia.common.GeneralParameters.src.Gui.PropGrid;

namespace calravia.common.GeneralParameters.Gui.PropGrid.Events
{
    /// <summary>
    /// Raised by BTGeneralParameters when the user modified a parameter.
    /// </summary>
    public delegate void ProjectModifiedEventHandler(object sender, object args);

    /// <summary>
    /// Esegue gli eventi di genpars.xml sul modello (Entities.model) e sulla griglia
    /// (PGGeneralParameters.pg): un evento la cui condizione sul valore del parametro origine e'
    /// vera applica la sua azione al parametro target.
    /// </summary>
    static class EventsManager
    {
        /// <summary>
        /// All'apertura: esegue tutti gli eventi, in ordine di priorita'.
        /// </summary>
        public static void ExecAllInit(int maxCycle)
        {
            foreach (Event ev in Entities.model.Events)
            {
                Exec(ev, maxCycle, 1);
            }
        }

        /// <summary>
        /// Dopo la modifica di un parametro: esegue gli eventi che hanno quel parametro come
        /// origine (non quelli solo di apertura).
        /// </summary>
        public static void ExecByOrigin(string idPar, int maxCycle)
        {
            ExecByOrigin(idPar, maxCycle, 1);
        }

        private static void ExecByOrigin(string idPar, int maxCycle, int cycle)
        {
            if (idPar == null || cycle > maxCycle)
            {
                return;
            }
            foreach (Event ev in Entities.model.Events)
            {
                if (!ev.OnlyOnInit && ev.Origin == idPar)
                {
                    Exec(ev, maxCycle, cycle);
                }
            }
        }

        /// <summary>
        /// Applica un evento se la sua condizione e' vera; un evento ricorsivo che cambia il
        /// valore del target esegue a sua volta gli eventi del target (fino a maxCycle livelli).
        /// </summary>
        private static void Exec(Event ev, int maxCycle, int cycle)
        {
            Parameter origin = Entities.model.GetParameter(ev.Origin);
            Parameter target = Entities.model.GetParameter(ev.Target);
            if (origin == null || target == null || !CheckCondition(ev, origin.Value))
            {
                return;
            }
            PGGeneralParameters pg = PGGeneralParameters.pg;
            switch (ev.Type)
            {
                case EventType.enable_property:
                case EventType.disable_property:
                    if (pg != null && pg.GetIdProperty(target.Id) != null)
                        pg.EnablePropertyByParameter(target.Id, ev.Type == EventType.enable_property);
                    break;
                case EventType.show_property:
                case EventType.hide_property:
                    if (pg != null && pg.GetIdProperty(target.Id) != null)
                        pg.VisiblePropertyByParameter(target.Id, ev.Type == EventType.show_property);
                    break;
                case EventType.set_property_value:
                    SetValue(pg, target, ev.TargetLocalize ? Localize.RM.GetString(ev.TargetValue) : ev.TargetValue);
                    if (ev.Recursive)
                        ExecByOrigin(target.Id, maxCycle, cycle + 1);
                    break;
                case EventType.reset_to_default:
                    SetValue(pg, target, target.DefaultValue);
                    if (ev.Recursive)
                        ExecByOrigin(target.Id, maxCycle, cycle + 1);
                    break;
            }
        }

        /// <summary>Nuovo valore del parametro, mostrato dalla sua proprieta' in griglia.</summary>
        private static void SetValue(PGGeneralParameters pg, Parameter p, string value)
        {
            p.Value = value;
            string idProp = pg != null ? pg.GetIdProperty(p.Id) : null;
            if (idProp != null)
            {
                VisualHint.SmartPropertyGrid.PropertyEnumerator pe = pg.FindProperty(Int32.Parse(idProp));
                if (pe.Property != null)
                    pe.Property.Value.SetValue(p.DisplayValue);
            }
        }

        /// <summary>
        /// Confronta il valore con il conditionValue: numerico quando entrambi sono numeri; "in"
        /// cerca il valore nella lista separata da virgole del conditionValue.
        /// </summary>
        public static bool CheckCondition(Event ev, string value)
        {
            string cond = ev.ConditionValue;
            switch (ev.CondOperator)
            {
                case ConditionOperator.Equal: return Compare(value, cond) == 0;
                case ConditionOperator.NotEqual: return Compare(value, cond) != 0;
                case ConditionOperator.GreaterThan: return Compare(value, cond) > 0;
                case ConditionOperator.LessThan: return Compare(value, cond) < 0;
                case ConditionOperator.GreaterEqualThan: return Compare(value, cond) >= 0;
                case ConditionOperator.LessEqualThan: return Compare(value, cond) <= 0;
                case ConditionOperator.In:
                    foreach (string s in cond.Split(','))
                    {
                        if (Compare(value, s.Trim()) == 0)
                            return true;
                    }
                    return false;
                case ConditionOperator.ContainsStr: return value.Contains(cond);
                case ConditionOperator.StartWith: return value.StartsWith(cond, StringComparison.Ordinal);
                case ConditionOperator.EndWith: return value.EndsWith(cond, StringComparison.Ordinal);
                default: return false;
            }
        }

        private static int Compare(string a, string b)
        {
            double x, y;
            if (double.TryParse(a, NumberStyles.Float, CultureInfo.InvariantCulture, out x)
                && double.TryParse(b, NumberStyles.Float, CultureInfo.InvariantCulture, out y))
            {
                return x.CompareTo(y);
            }
            return string.CompareOrdinal(a, b);
        }
    }
}
