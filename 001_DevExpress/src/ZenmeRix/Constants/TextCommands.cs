/*
 * Builds text-command strings by passing a command name from Str.TextCommand, with one or two
 * arguments for some commands, to DevExpress.SolriNex.Core.SolriNex.TextCommands.Format and
 * returning its result. Arguments travel in a string array in parameter order. Overloads without
 * arguments call Format with the name alone. Every property calls Format again on each read and
 * caches nothing. Selected, SelectedLink and FormatName are built from the others by concatenating
 * the Caret output, a Link result and the BlockAnchor output.
 */
using System;
using System.ComponentModel;

namespace DevExpress.ZenmeRix.Constants
{
    /// <summary>
    /// Holds only static members; the private constructor keeps the class from being instantiated.
    /// </summary>
    public sealed class TextCommands
    {
        private TextCommands() { }
        /// <summary>
        /// Wraps name in a one-element array. TextLink, TypeLink and MultiLink below have the same
        /// shape, each with its own command name.
        /// </summary>
        public static string Link(string name)
        {
            return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.Link, new string[] { name });
        }
        public static string TextLink(string name)
        {
            return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.TextLink, new string[] { name });
        }
        public static string TypeLink(string name)
        {
            return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.TypeLink, new string[] { name });
        }
        public static string MultiLink(string name)
        {
            return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.MultiLink, new string[] { name });
        }
        /// <summary>
        /// Link formats the name first, then Selected surrounds that result with the Caret and
        /// BlockAnchor outputs.
        /// </summary>
        public static string SelectedLink(string name)
        {
            return Selected(Link(name));
        }
        /// <summary>
        /// Concatenates in a fixed order: Caret output, then text, then BlockAnchor output. A null
        /// text adds nothing, because C# string concatenation treats null as empty. For
        /// Selected("x") the result is Caret + "x" + BlockAnchor, and each command part comes from
        /// Format at the moment of the call.
        /// </summary>
        public static string Selected(string text)
        {
            return Caret + text + BlockAnchor;
        }
        /// <summary>
        /// Returns exactly what SelectedLink returns for the same name.
        /// </summary>
        public static string FormatName(string name)
        {
            return SelectedLink(name);
        }
        /// <summary>
        /// Calls Format with the command name alone; the overload below passes name as its single
        /// argument.
        /// </summary>
        public static string StoreInsertionPoint()
        {
            return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.StoreInsertionPoint);
        }
        public static string StoreInsertionPoint(string name)
        {
            return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.StoreInsertionPoint, new string[] { name });
        }
        /// <summary>
        /// Returns the Caret property, so it yields the Caret command rather than one built from
        /// Str.TextCommand.Cursor. Using it raises an Obsolete warning, and it is hidden from
        /// IntelliSense.
        /// </summary>
        [Obsolete("Use Caret instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static string Cursor
        {
            get { return Caret; }
        }
        public static string Caret
        {
            get { return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.Caret); }
        }
        public static string BlockAnchor
        {
            get { return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.BlockAnchor); }
        }
        public static string GotoCutPoint
        {
            get { return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.GotoCutPoint); }
        }
        public static string GotoInsertionPoint
        {
            get { return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.GotoInsertionPoint); }
        }
        public static string BeginFormat
        {
            get { return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.BeginFormat); }
        }
        public static string EndFormat
        {
            get { return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.EndFormat); }
        }
        public static string HardMarker
        {
            get { return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.HardMarker); }
        }
        public static string Marker
        {
            get { return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.Marker); }
        }
        public static string Field(string name)
        {
            return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.Field, new string[] { name });
        }
        /// <summary>
        /// Passes name first and description second, so Format receives them in that order.
        /// </summary>
        public static string Field(string name, string description)
        {
            return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.Field, new string[] { name, description });
        }
        public static string FieldStart()
        {
            return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.FieldStart);
        }
        /// <summary>
        /// FieldStart and FieldEnd each come in two forms: one with no argument and one that passes
        /// a single description.
        /// </summary>
        public static string FieldStart(string description)
        {
            return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.FieldStart, new string[] { description });
        }
        public static string FieldEnd()
        {
            return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.FieldEnd);
        }
        public static string FieldEnd(string description)
        {
            return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.FieldEnd, new string[] { description });
        }
        /// <summary>
        /// Target through ClearFields follow the same pattern as Caret: each read calls Format anew
        /// with the command name alone.
        /// </summary>
        public static string Target
        {
            get { return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.Target); }
        }
        public static string FinalTarget
        {
            get { return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.FinalTarget); }
        }
        public static string FinalTargetStart
        {
            get { return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.FinalTargetStart); }
        }
        public static string FinalTargetEnd
        {
            get { return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.FinalTargetEnd); }
        }
        public static string ClearFields
        {
            get { return DevExpress.SolriNex.Core.SolriNex.TextCommands.Format(Str.TextCommand.ClearFields); }
        }
    }
}
