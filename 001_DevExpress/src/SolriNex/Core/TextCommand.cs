/*
 * A component that an expansion engine calls by name: it registers itself when designer
 * initialization ends, reports whether an expansion string contains its tag, and raises
 * BeforeExpand, Execute and AfterExpand through OnBeforeExpand, OnExecute and OnAfterExpand.
 * Exceptions from handlers and from registration are logged through HandleException or
 * Log.SendException instead of propagating, so a failing handler does not stop the caller.
 * Subclasses override GetString to supply the text they insert, and BeginInit/EndInit to hook into
 * initialization.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using DevExpress.SolriNex.Diagnostics.Core;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Defines a base class from which all text commands will inherit.  Supports participation in expansions.
	/// </summary>
	[DefaultEvent("Execute")]
	public class TextCommand : Component, ISupportInitialize, IFilterable, IFilterableDescription
	{
		[Description("Occurs before the text expansion starts.")]
		public event BeforeTextExpansionEventHandler BeforeExpand;
		[Description("Occurs after the text expansion ends.")]
		public event AfterTextExpansionEventHandler AfterExpand;
		[Description("Occurs when this text command is encountered in an expansion.")]
		public event ExecuteEventHandler Execute;

		/// <summary>
		/// Set by callers through ParticipatingInExpansion; nothing in this class reads it except
		/// that property.
		/// </summary>
		private bool _Participating = false;

		private string m_Description = null;
		private string m_CommandName = null;
		private bool _Visible = true;
		private string m_CommandArgs = string.Empty;
		private ParameterCollection _Parameters = new ParameterCollection();
		/// <summary>
		/// Default result of GetString; overrides that insert text return their own string instead.
		/// </summary>
		private const string STR_NotSupported = "#Not#Supported#";

		public TextCommand()
		{
		}
		/// <summary>
		/// Stores the raw arguments for subclasses, which read them through CommandArgs; the other
		/// constructors leave them as an empty string.
		/// </summary>
		public TextCommand(string args)
		{
			m_CommandArgs = args;
		}
		/// <summary>
		/// Adding the component to the container sites it there, so the container disposes it along
		/// with its other components.
		/// </summary>
		public TextCommand(IContainer container)
		{
			container.Add(this);
		}
		void ISupportInitialize.BeginInit()
		{
			BeginInit();
		}
		void ISupportInitialize.EndInit()
		{
			EndInit();
		}
		protected virtual void BeginInit()
		{
		}
		/// <summary>
		/// Design-time instances and an empty CommandName are not registered. Any exception from
		/// registration is logged, so a duplicate or failing registration does not break
		/// initialization of the hosting component.
		/// </summary>
		protected virtual void EndInit()
		{
			if(DesignMode)
				return;

			if(m_CommandName == string.Empty)
				return;

			try
			{
				SolriNex.TextCommands.Register(this);
			}
			catch(Exception ex)
			{
				DevExpress.SolriNex.Diagnostics.Templates.Log.SendException(string.Format("RegisterIfNeeded: Exception raised calling SolriNex.TextCommand.Register for the {0} command.", m_CommandName), ex);
			}
		}
		/// <summary>
		/// Command arguments as defined in a text expansion.
		/// </summary>
		protected string CommandArgs
		{
			get { return m_CommandArgs; }
		}
		/// <summary>
		/// Returns a value indicating this text command is not inserting any values into the active buffer.
		/// </summary>
		public virtual string GetString()
		{
			return STR_NotSupported;
		}
		/// <summary>
		/// Handles an exception thrown in a textcommand handler.
		/// </summary>
		/// <param name="aEventName">Name of the event.</param>
		/// <param name="aException">The exception.</param>
		protected virtual void HandleException(string aEventName, Exception aException)
		{
			DevExpress.SolriNex.Diagnostics.Templates.Log.SendException(string.Format("Exception thrown in a handler for the {0} event. TextCommand: {1}.", aEventName, m_CommandName), aException);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void OnExecute(ExecuteTextCommandEventArgs ea)
		{
			// With no Execute handlers, AssignValues is skipped as well; an exception from
			// AssignValues is logged the same way as one from a handler.
			if(Execute == null)
				return;
			try
			{
				_Parameters.AssignValues(ea.Parameters);
				Execute(ea);
			}
			catch(Exception ex)
			{
				HandleException("Execute", ex);
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void OnBeforeExpand(BeforeTextExpansionEventArgs ea)
		{
			if(BeforeExpand == null)
				return;
			try
			{
				BeforeExpand(ea);
			}
			catch(Exception ex)
			{
				HandleException("BeforeExpand", ex);
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void OnAfterExpand(AfterTextExpansionEventArgs ea)
		{
			if(AfterExpand == null)
				return;
			try
			{
				AfterExpand(ea);
			}
			catch(Exception ex)
			{
				HandleException("AfterExpand", ex);
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ParticipatesInExpansion(string expansion)
		{
			// Matches the begin marker and the name, followed directly by the end marker or by
			// '('. For the name Paste, an expansion containing begin+Paste+end or begin+Paste(
			// matches. An expansion containing only begin+PasteAll+end does not, because the
			// character after the name must be the end marker or a parenthesis.
			if(expansion == null) return false;
			string commandNameTag = SolriNex.Constants.TextCommandBegin + this.CommandName;
			return (expansion.IndexOf(commandNameTag + SolriNex.Constants.TextCommandEnd) >= 0) || (expansion.IndexOf(commandNameTag + '(') >= 0);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ParticipatesInExpansion(string[] expansions)
		{
			// A null array returns false; the loop stops at the first entry that matches, and null
			// entries count as no match.
			if(expansions == null)
				return false;
			for(int i = 0; i < expansions.Length; i++)
				if(ParticipatesInExpansion(expansions[i])) return true;
			return false;
		}
		[Description("The name of this text command. This text command is referenced by this name, which can appear in templates and other expansions.")]
		public string CommandName
		{
			get { return m_CommandName; }
			set { m_CommandName = value; }
		}
		[Localizable(true),
		Editor(typeof(DevExpress.SolriNex.Core.Design.TextEditor), typeof(System.Drawing.Design.UITypeEditor)),
		Description("A brief description of the functionality provided by this text command.")]
		public virtual string Description 
		{
			get 
			{
				return m_Description;
			}
			set 
			{
				m_Description = value;
			}
		}
		[DefaultValue(true), Description("Determines whether this text command appears in the text command drop down.")]
		public virtual bool Visible
		{
			get 
			{
				return _Visible;
			}
			set 
			{
				_Visible = value;
			}
		}
		[Localizable(true),Category("SolriNex"), 
		Description("Parameters for this text command."), 
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public virtual ParameterCollection Parameters
		{
			get { return _Parameters; }
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),Browsable(false)]
		public virtual bool ParticipatingInExpansion
		{
			get { return _Participating; }
			set { _Participating = value; }
		}
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string DisplayText 
		{
			get
			{
				return CommandName;
			}
		}
		/// <summary>
		/// This property and DisplayText both return CommandName, so renaming a command changes
		/// both the text it is shown with and the text it is filtered by.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string FilterText 
		{
			get
			{
				return CommandName;
			}
		}
		public override string ToString()
		{
			return m_CommandName;
		}
	}
}
