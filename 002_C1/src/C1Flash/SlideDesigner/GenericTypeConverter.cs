namespace C1.C1Flash.SlideDesigner
{
    using System.ComponentModel;

    /// <summary>
    /// Shows a designer part such as VBar in a property grid by its text, with its properties
    /// expandable below it.
    /// </summary>
    public class GenericTypeConverter : ExpandableObjectConverter
    {
    }
}
