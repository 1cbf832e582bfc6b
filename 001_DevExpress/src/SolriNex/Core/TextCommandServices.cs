/*
 * A service that holds the registered text commands in a TextCommandCollection, which
 * InitializeService creates and FinalizeService drops. It builds the tag strings that reference
 * commands inside expansions, and it enumerates or sorts the registered commands. Proxies
 * registered ahead of time receive their concrete command from Register when a command with the
 * same name arrives. Members that touch the collection need InitializeService to have run first.
 */
using System;
using System.ComponentModel;
using System.Text;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.SolriNex.Diagnostics.Templates;

namespace DevExpress.SolriNex.Core
{
	public sealed class TextCommandServices : Service, System.Collections.IEnumerable
	{
		#region private fields

		private TextCommandCollection _TextCommands;
		
		#endregion
		#region Internal Constructors

		internal TextCommandServices() : base()
		{
		}

		#endregion
		#region Private Methods

		private string FormatTextCommand(string contents)
		{
			return string.Format("{0}{1}{2}", TxtStart, contents, TxtEnd);
		}
		/// <summary>
		/// Joins the values with ", " and adds no trailing separator: {"a", "b"} gives "a, b", and
		/// an empty array gives an empty string.
		/// </summary>
		private string ToParamList(params string[] param)
		{
			StringBuilder sb = new StringBuilder();
			string prefix = string.Empty;
			for (int i = 0; i < param.Length; i++)
			{
				sb.AppendFormat("{0}{1}", prefix, param[i]);
				prefix = ", ";
			}
			return sb.ToString();
		}

		#endregion
		#region Public Methods

		#region Format
		public string Format(string name)
		{
			if (name == null)
				throw new ArgumentNullException("name");
			return FormatTextCommand(name);
		}
		/// <summary>
		/// With the name Insert and the args a and b, the result is the begin marker, then
		/// Insert(a, b), then the end marker. An empty args array gives the same result as
		/// Format(name).
		/// </summary>
		public string Format(string name, params string[] args)
		{
			if (name == null)
				throw new ArgumentNullException("name");
			if (args == null)
				throw new ArgumentNullException("args");

			string textCommandName = name;
			if (args.Length > 0)
				textCommandName += string.Format("({0})", ToParamList(args));

			return FormatTextCommand(textCommandName);
		}
		public string Format(TextCommand command)
		{
			if (command == null)
				throw new ArgumentNullException("command");
			return Format(command.CommandName);
		}
		public string Format(TextCommand command, params string[] args)
		{
			if (command == null)
				throw new ArgumentNullException("command");
			return Format(command.CommandName, args);
		}
		#endregion
		#region GetAll
		public TextCommand[] GetAll()
		{
			return GetAll(false);
		}
		/// <summary>
		/// Copies the commands into a new array, so sorting never reorders the collection itself;
		/// the sort compares CommandName with culture-sensitive String.Compare.
		/// </summary>
		public TextCommand[] GetAll(bool sorted)
		{
			TextCommand[] commands = new TextCommand[_TextCommands.Count];
			_TextCommands.CopyTo(commands, 0);
			if (sorted)
				System.Array.Sort(commands, new TextCommandComparer());
			return commands;
		}
		#endregion
		#region RegisterTextCommandProxy
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void RegisterTextCommandProxy(TextCommandProxy textCommandProxy)
		{
			if (textCommandProxy == null)
				throw new ArgumentNullException("textCommandProxy");
      // An empty name is rejected here. A name that is already taken only logs a warning and
      // leaves the stored command in place.
      if (textCommandProxy.CommandName.Length == 0)
        throw new ArgumentException("textCommandProxy.CommandName is empty.", "textCommandProxy");
      TextCommand existingCommand = _TextCommands[textCommandProxy.CommandName];
      if (existingCommand == null)
        _TextCommands.Add(textCommandProxy);
      else
        DevExpress.SolriNex.Diagnostics.Core.Log.SendWarning("TextCommand \"{0}\" already registered.", existingCommand.CommandName);

		}
		#endregion
		#region Register
		/// <summary>
		/// For a new name, the command is stored and passed to LoaderEngine.RegisterTextCommand.
		/// When the name belongs to a stored object whose exact type is TextCommandProxy, the new
		/// command becomes that proxy's inner command and the proxy stays in the collection. Any
		/// other existing command, including a proxy subclass, only produces a warning.
		/// </summary>
		internal void Register(TextCommand textCommand)
		{
			if (textCommand == null)
				throw new ArgumentNullException("textCommand");
			TextCommand existingCommand = _TextCommands[textCommand.CommandName];
			if (existingCommand == null)
			{
				_TextCommands.Add(textCommand);
				SolriNex.LoaderEngine.RegisterTextCommand(textCommand);
			}
			else
			{
				if (existingCommand.GetType() == typeof(TextCommandProxy))
				{
					TextCommandProxy textCommandProxy = (TextCommandProxy)existingCommand;
					textCommandProxy.RegisterTextCommand(textCommand);
				}
				else
					DevExpress.SolriNex.Diagnostics.Core.Log.SendWarning("TextCommand \"{0}\" already registered.", existingCommand.CommandName);
			}
		}
		/// <summary>
		/// Removing an unregistered name does nothing, because the collection's Remove finds no
		/// entry.
		/// </summary>
		internal void Unregister(string textCommandName)
		{
			if (textCommandName == null)
				throw new ArgumentNullException("textCommandName");
			_TextCommands.Remove(textCommandName);
		}
		#endregion
		#region this[name]
		public TextCommand this[string name]
		{
			get
			{
				return _TextCommands[name];
			}
		}
		#endregion
		#region IEnumerable Methods
		public System.Collections.IEnumerator GetEnumerator()
		{
			return _TextCommands.GetEnumerator();
		}
		#endregion

		#endregion
		#region Private Properties

		private string TxtStart
		{
			// Both markers come from SolriNex.Constants cast to char; they are the same markers
			// that TextCommand.ParticipatesInExpansion searches for.
			get { return ((char) SolriNex.Constants.TextCommandBegin).ToString(); }
		}
		private string TxtEnd
		{
			get { return ((char) SolriNex.Constants.TextCommandEnd).ToString(); }
		}

		#endregion
		#region Internal Properties

		protected internal override void InitializeService(InitializeCause cause)
		{
			_TextCommands = new TextCommandCollection();
		}
		protected internal override void FinalizeService(FinalizeCause cause)
		{
			_TextCommands = null;
		}
		protected internal override string Name
		{
			get
			{
				return "TextCommands";
			}
		}

		#endregion

		#region class TextCommandComparer
		private class TextCommandComparer : System.Collections.IComparer
		{
			#region IComparer Members

			/// <summary>
			/// Nulls sort before any command. Both arguments must be TextCommand or a subclass,
			/// otherwise an ArgumentException names the offending argument.
			/// </summary>
			int System.Collections.IComparer.Compare(object x, object y)
			{
				if (x == null)
					if (y == null)
						return 0;
					else
						return -1;
				if (y == null)
					return 1;

				Type textCommandType = typeof(TextCommand);
				if (x.GetType() != textCommandType && !x.GetType().IsSubclassOf(textCommandType))
					throw new ArgumentException("x must be subclass of " + typeof(TextCommand).FullName, "x");
				if (y.GetType() != textCommandType && !y.GetType().IsSubclassOf(typeof(TextCommand)))
					throw new ArgumentException("y must be subclass of " + typeof(TextCommand).FullName, "y");

				return String.Compare(((TextCommand) x).CommandName, ((TextCommand) y).CommandName);
			}

			#endregion
		}

		#endregion
	}
}
