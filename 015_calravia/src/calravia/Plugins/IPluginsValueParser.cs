namespace calravia.Plugins
{
    /// <summary>
    /// Turns a plug-in's stored text into its parts and back: each plug-in item holds one.
    /// </summary>
    public interface IPluginsValueParser
    {
        /// <summary>True when the last text parsed is a valid value.</summary>
        bool IsValid { get; }

        /// <summary>The value as the text that is stored.</summary>
        string GetStrValue { get; }

        /// <summary>Parses new text, resetting IsValid and the parts.</summary>
        void ParseValue(string value);

        /// <summary>The value as the user reads it.</summary>
        string GetDescription();
    }
}
