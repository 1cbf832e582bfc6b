/*
 * Wraps built-in Visual Studio refactoring and code-generation commands as VSFeature objects.
 * Execute hides visible smart tags, runs ExecuteCore with action hints suppressed, logs any
 * exception and restores the previous hint setting. VSCodeGenFeature checks availability by
 * mapping its command name through VsCmdNameMapping to a GUID and ID and looking it up in the DTE
 * Commands collection. It runs the command by name through SolriNex.Command. The concrete classes
 * only supply names, and VSFeatures returns a fresh instance on each property read.
 */
namespace DevExpress.SolriNex.Core {
	using System;
	using EnvDTE;
	using EnvDTE80;
	using DevExpress.SolriNex.Common;
	using DevExpress.SolriNex.Diagnostics.General;

	using static DevExpress.ZenmeRix.Interop.VisualStudioServices;

	namespace Content {
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public abstract class VSFeature {
			/// <summary>
			/// Both kinds of smart tag are hidden before the hint flag is saved and forced on. The
			/// finally block restores the flag even when ExecuteCore throws. The result is
			/// ExecuteCore's value, or false after a thrown exception is logged; the exception is
			/// not rethrown.
			/// </summary>
			public bool Execute() {
				if (SolriNex.Refactoring.IsSmartTagActive)
					SolriNex.Refactoring.HideSmartTag();
				if (SolriNex.SmartTags.IsSmartTagVisible)
					SolriNex.SmartTags.HideSmartTag();
				bool before = SolriNex.Refactoring.SuppressActionHints;
				try {
					SolriNex.Refactoring.SuppressActionHints = true;
					return ExecuteCore();
				} catch(Exception e) {
					Log.SendException(e);
				} finally {
					SolriNex.Refactoring.SuppressActionHints = before;
				}
				return false;
			}
			[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
			public virtual bool ExecuteCore() { return false; }
			public virtual bool IsAvailable() {
				return false;
			}
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public abstract class VSCodeGenFeature : VSFeature {
			public abstract string CommandName { get;}
			/// <summary>
			/// Returns whatever SolriNex.Command.Execute reports for this command name.
			/// </summary>
			public override bool ExecuteCore() {
				return SolriNex.Command.Execute(CommandName);
			}
			/// <summary>
			/// Maps CommandName to a command group GUID and ID, and a non-zero status yields false.
			/// Unlike Execute, nothing here catches exceptions from the mapping or the DTE lookup.
			/// </summary>
			public override bool IsAvailable() {
				Guid pguidCmdGroup;
				uint pdwCmdID;
				int status = VsCmdNameMapping.MapNameToGUIDID(CommandName, out pguidCmdGroup, out pdwCmdID);
				if (status == 0) {
					// Guid.ToString gives lowercase hyphenated digits. Uppercasing and wrapping
					// them in braces gives the string handed to Commands.Item together with the
					// numeric ID.
					string guid = "{" + pguidCmdGroup.ToString().ToUpper() + "}";
					Command command = ((_DTE)SolriNex.ApplicationObject).Commands.Item(guid, (int)pdwCmdID);
					return (command != null) && command.IsAvailable;
				}
				return false;
			}
		}
		/// <summary>
		/// Each concrete class below only names a Visual Studio command. The same string drives
		/// both lookup and execution, so it must match the IDE's command name exactly as spelled.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public class VSGenerateConstructor : VSCodeGenFeature {
			public override string CommandName { get { return "Edit.GenerateConstructor";} }
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public class VSGenerateEnumMember : VSCodeGenFeature {
			public override string CommandName { get { return "Edit.GenerateEnumMember"; } }
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public class VSGenerateField : VSCodeGenFeature {
			public override string CommandName { get { return "Edit.GenerateField"; } }
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public class VSGenerateMethod : VSCodeGenFeature {
			public override string CommandName { get { return "Edit.GenerateMethod"; } }
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public class VSGenerateNewType : VSCodeGenFeature {
			public override string CommandName { get { return "Edit.GenerateNewType"; } }
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public class VSGenerateProperty : VSCodeGenFeature {
			public override string CommandName { get { return "Edit.GenerateProperty"; } }
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public class VSRefactorRename : VSCodeGenFeature {
			public override string CommandName { get { return "Refactor.Rename"; } }
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public class VSRefactorExtractMethod : VSCodeGenFeature {
			public override string CommandName { get { return "Refactor.ExtractMethod"; } }
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public class VSRefactorEncapsulateField : VSCodeGenFeature {
			public override string CommandName { get { return "Refactor.EncapsulateField"; } }
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public class VSRefactorExtractInterface : VSCodeGenFeature {
			public override string CommandName { get { return "Refactor.ExtractInterface"; } }
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public class VSRefactorPromoteLocalVariable : VSCodeGenFeature {
			public override string CommandName { get { return "Refactor.PromoteLocalVariabletoParameter"; } }
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public class VSRefactorRemoveParameters : VSCodeGenFeature {
			public override string CommandName { get { return "Refactor.RemoveParameters"; } }
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public class VSRefactorReorderParameters : VSCodeGenFeature {
			public override string CommandName { get { return "Refactor.ReorderParameters"; } }
		}
		/// <summary>
		/// Every property builds a new wrapper that holds no fields, so two reads never return the
		/// same instance and nothing is cached.
		/// </summary>
		public sealed class VSFeatures {
			public VSFeature RenameRefactor { get { return new VSRefactorRename(); } }
			public VSFeature ExtractMethod { get { return new VSRefactorExtractMethod(); } }
			public VSFeature EncapsulateField { get { return new VSRefactorEncapsulateField(); } }
			public VSFeature ExtractInterface { get { return new VSRefactorExtractInterface(); } }
			public VSFeature PromoteLocalVariable { get { return new VSRefactorPromoteLocalVariable(); } }
			public VSFeature RemoveParameters { get { return new VSRefactorRemoveParameters(); } }
			public VSFeature ReorderParameters { get { return new VSRefactorReorderParameters(); } }
			public VSFeature GenerateConstructor { get { return new VSGenerateConstructor(); } }
			public VSFeature GenerateEnumMember { get { return new VSGenerateEnumMember(); } }
			public VSFeature GenerateField { get { return new VSGenerateField(); } }
			public VSFeature GenerateMethod { get { return new VSGenerateMethod(); } }
			public VSFeature GenerateNewType { get { return new VSGenerateNewType(); } }
			public VSFeature GenerateProperty { get { return new VSGenerateProperty(); } }
		}
	}
}
