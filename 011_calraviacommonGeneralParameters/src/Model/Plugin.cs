using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Reflection;

using calravia.common.Exceptions;
using calravia.common.GeneralParameters.Parser;

namespace calravia.common.GeneralParameters.Model
{
    /// <summary>
    /// Dichiarazione di un plug-in (nodo plugin di genpars.xml): file dell'assembly e classe.
    /// </summary>
    class Plugin
    {
        public Plugin(string id, string assembly, string className)
        {
            Id = id;
            Assembly = assembly;
            Class = className;
        }

        public string Id { get; private set; }
        /// <summary>File dell'assembly, relativo alla cartella del programma.</summary>
        public string Assembly { get; private set; }
        public string Class { get; private set; }
    }

    /// <summary>
    /// Parametro del costruttore di un plug-in: chiave, tipo (string, bool, int, ... o il nome di
    /// un enum) e valore come testo.
    /// </summary>
    class PluginParam
    {
        public PluginParam(string key, string type, string value)
        {
            Key = key;
            Type = type;
            Value = value;
        }

        public string Key { get; private set; }
        public string Type { get; private set; }
        public string Value { get; private set; }
    }

    /// <summary>
    /// Crea i plug-in dei parametri di tipo Plugin.
    /// </summary>
    static class PluginManager
    {
        /// <summary>
        /// Carica l'assembly del plug-in (dalla cartella del programma se il percorso non e'
        /// assoluto) e crea la classe con il costruttore che prende, nell'ordine, i parametri
        /// dati (lingua, textID, livello di log e i parametri propri del plug-in).
        /// </summary>
        public static object CreatePlugin(Plugin plugin, List<PluginParam> pars)
        {
            string file = plugin.Assembly;
            if (!Path.IsPathRooted(file))
            {
                file = Path.Combine(Path.GetDirectoryName(typeof(PluginManager).Assembly.Location), file);
            }
            if (!File.Exists(file))
            {
                throw new BTException("Plugin assembly not found: " + file);
            }
            Type type = System.Reflection.Assembly.LoadFrom(file).GetType(plugin.Class);
            if (type == null)
            {
                throw new BTException("Plugin class not found: " + plugin.Class);
            }

            foreach (ConstructorInfo ctor in type.GetConstructors())
            {
                ParameterInfo[] ctorPars = ctor.GetParameters();
                if (ctorPars.Length != pars.Count)
                {
                    continue;
                }
                object[] args = new object[pars.Count];
                bool match = true;
                for (int i = 0; i < pars.Count && match; i++)
                {
                    match = TryConvert(pars[i], ctorPars[i].ParameterType, out args[i]);
                }
                if (match)
                {
                    try
                    {
                        return ctor.Invoke(args);
                    }
                    catch (TargetInvocationException x)
                    {
                        throw new BTException("Plugin " + plugin.Id + ": " + x.InnerException.Message);
                    }
                }
            }
            throw new BTException("Plugin " + plugin.Id + ": no constructor for the given parameters");
        }

        /// <summary>
        /// Ai plug-in che prendono un range (SetRange(List&lt;int&gt;, List&lt;string&gt;): le sorgenti IR)
        /// passa le sequenze IR del progetto, id e nome degli IRSeq della sezione IR del conf.xml;
        /// senza sequenze le liste sono vuote.
        /// </summary>
        public static void SetRange(object plugin, string xmlConfPath)
        {
            MethodInfo setRange = plugin.GetType().GetMethod("SetRange", new Type[] { typeof(List<int>), typeof(List<string>) });
            if (setRange != null)
            {
                setRange.Invoke(plugin, new object[] {
                    XMLConfParser.ReadValues(xmlConfPath, "/configuratore/IR/sequences/IRSeq/@id").ConvertAll(int.Parse),
                    XMLConfParser.ReadValues(xmlConfPath, "/configuratore/IR/sequences/IRSeq/@name") });
            }
        }

        /// <summary>
        /// Converte il valore di un parametro nel tipo del parametro del costruttore; falso quando
        /// il tipo dichiarato non e' quello del costruttore o il valore non si converte.
        /// </summary>
        private static bool TryConvert(PluginParam par, Type target, out object value)
        {
            value = null;
            Type declared = null;
            switch (par.Type)
            {
                case "string": declared = typeof(string); break;
                case "bool": declared = typeof(bool); break;
                case "int": declared = typeof(int); break;
                case "long": declared = typeof(long); break;
                case "float": declared = typeof(float); break;
                case "double": declared = typeof(double); break;
            }
            try
            {
                if (declared != null)
                {
                    if (declared != target)
                    {
                        return false;
                    }
                    value = Convert.ChangeType(par.Value, target, CultureInfo.InvariantCulture);
                    return true;
                }
                if (target.IsEnum)
                {
                    value = Enum.Parse(target, par.Value.Trim(), true);
                    return true;
                }
            }
            catch (FormatException)
            {
            }
            catch (ArgumentException)
            {
            }
            return false;
        }
    }
}
