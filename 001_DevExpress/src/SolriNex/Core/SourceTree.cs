/*
 * Defines editor pieces for code issues: a check-mark icon drawn just left of a text frame, a
 * document adornment that creates that icon, a stored set of marker colors and opacities, a tree
 * of local data dependencies built by walking backward through the syntax tree, and serializable
 * issue records. CodeDependencyBuilder.Build is the entry point for the dependency tree. It shares
 * one Hashtable across the whole recursive walk, so each element is expanded once. BaseCodeIssue
 * and CodeIssue hold a range that follows a bound text marker while that marker is live. They
 * write their state through ISerializable under string keys, which the deserializing constructors
 * read back by the same names.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.Serialization;
using System.Text;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Parser;
using DevExpress.ZenmeRix.Platform.Drawing;
using Color = System.Drawing.Color;
using Point = DevExpress.ZenmeRix.Platform.Drawing.Point;
using Size = DevExpress.ZenmeRix.Platform.Drawing.Size;

namespace DevExpress.SolriNex.Core {
	/// <summary>
	/// Draws a small check mark outside the left edge of its frame, centered vertically in the text
	/// line.
	/// </summary>
	public class TextViewLineMarkerIconViewAdornment : CodeViewAdornment {
		/// <summary>
		/// _IconSize is the preferred side length, and _IconOffset is the gap between the icon's
		/// right edge and the frame's left edge.
		/// </summary>
		int _IconSize = 8;
		int _IconOffset = 3;
		public TextViewLineMarkerIconViewAdornment(string feature, IElementFrame binding) : base(feature, binding) { }
		public override void Render(IDrawingSurface context) {
			ElementFrameGeometry frame = CalculateGeometry().ToLocation();
			ViewElementFrameInfo viewInfo = GetViewElementFrameInfo();
			int iconSize = _IconSize;
			int iconHeight = viewInfo.TextView.LineHeight;
			if (_IconSize > iconHeight) {
				iconSize = iconHeight; // Can't be larger than the line in which it resides.
			}
			// Centers the icon in the line. With LineHeight 14 and size 8 the top offset is (14 -
			// 8) / 2 = 3; when the size was clamped to the line height, the offset is 0.
			double iTopOffset = (iconHeight - iconSize)/2d;
			// A negative x places the icon left of the frame: size 8 plus gap 3 gives -11, so the
			// icon's right edge sits 3 units before the frame.
			double leftOffset = -(iconSize + _IconOffset);
			Point adornmentLocation = frame.Location.Offset(leftOffset, (double) iTopOffset);
			Rect iconRect = new Rect(adornmentLocation, new Size(iconSize, iconSize));

			Point lineStart;
			Point pointEnd;
			Point lineEnd;
			// The three points trace a check mark: from the left edge at 66% of the height down to
			// the bottom middle, then up to the top-right corner. For an 8-unit icon the first
			// point is 5.28 below the top.
			lineStart = new Point(iconRect.Left, iconRect.Top + iconRect.Height * 0.66);
			pointEnd = new Point(iconRect.Left + iconRect.Width * 0.5, iconRect.Bottom);
			lineEnd = new Point(iconRect.Right, iconRect.Top);
			context.DrawLine(OutlineColor, lineStart, pointEnd);
			context.DrawLine(OutlineColor, pointEnd, lineEnd);
		}
	}

	/// <summary>
	/// Document-level counterpart whose NewAdornment creates one icon view adornment for each
	/// feature and frame binding.
	/// </summary>
	public class TextViewLineMarkerIconDocAdornment : CodeDocumentAdornment {
		public TextViewLineMarkerIconDocAdornment(SourceRange range) : base(range) { }
		protected override TextViewAdornment NewAdornment(string feature, IElementFrame binding) { return new TextViewLineMarkerIconViewAdornment(feature, binding); }
	}

	/// <summary>
	/// Holds the color and opacity for added, deleted, modified and default line markers, and
	/// stores them under the Appearance section of a DecoupledStorage.
	/// </summary>
	public class TextViewLineMarkerAppearance  {
		const String STR_Appearance = "Appearance";
		const String STR_AddMarkerColor = "AddMarkerColor";
		const String STR_DeleteMarkerColor = "DeleteMarkerColor";
		const String STR_ModifyMarkerColor = "ModifyMarkerColor";
		const String STR_DefaultMarkerColor = "DefaultMarkerColor";
		const String STR_AddMarkerOpacity = "AddMarkerOpacity";
		const String STR_DeleteMarkerOpacity = "DeleteMarkerOpacity";
		const String STR_ModifyMarkerOpacity = "ModifyMarkerOpacity";
		const String STR_DefaultMarkerOpacity = "DefaultMarkerOpacity";
		Color _AddMarkerColor;
		Color _DeleteMarkerColor;
		Color _ModifyMarkerColor;
		Color _DefaultMarkerColor;
		int _AddMarkerOpacity;
		int _DeleteMarkerOpacity;
		int _ModifyMarkerOpacity;
		int _DefaultMarkerOpacity;
		/// <summary>
		/// These static defaults are restored by ResetToDefaults and passed to each storage read in
		/// LoadFrom; changing one changes what every instance falls back to.
		/// </summary>
		static Color COLOR_AddMarkerColor = Color.FromArgb(167, 255, 175);
		static Color COLOR_DeleteMarkerColor = Color.Red;
		static Color COLOR_ModifyMarkerColor = Color.Blue;
		static Color COLOR_DefaultMarkerColor = Color.Transparent;
		static int INT_AddMarkerOpacity = 200;
		static int INT_DeleteMarkerOpacity = 100;
		static int INT_ModifyMarkerOpacity = 100;
		static int INT_DefaultMarkerOpacity = 100;

		public TextViewLineMarkerAppearance() {
			ResetToDefaults();
		}
		public void ResetToDefaults() {
			this._AddMarkerColor = COLOR_AddMarkerColor;
			this._DeleteMarkerColor = COLOR_DeleteMarkerColor;
			this._ModifyMarkerColor = COLOR_ModifyMarkerColor;
			this._DefaultMarkerColor = COLOR_DefaultMarkerColor;
			this._AddMarkerOpacity = INT_AddMarkerOpacity;
			this._DeleteMarkerOpacity = INT_DeleteMarkerOpacity;
			this._ModifyMarkerOpacity = INT_ModifyMarkerOpacity;
			this._DefaultMarkerOpacity = INT_DefaultMarkerOpacity;
		}
		/// <summary>
		/// A null storage leaves the current values unchanged; otherwise each of the eight values
		/// is read under its own key, with the matching static default passed along.
		/// </summary>
		public void LoadFrom(DecoupledStorage storage) {
			if (storage == null)
				return;
			this._AddMarkerColor = storage.ReadColor(STR_Appearance, STR_AddMarkerColor, COLOR_AddMarkerColor);
			this._DeleteMarkerColor = storage.ReadColor(STR_Appearance, STR_DeleteMarkerColor, COLOR_DeleteMarkerColor);
			this._ModifyMarkerColor = storage.ReadColor(STR_Appearance, STR_ModifyMarkerColor, COLOR_ModifyMarkerColor);
			this._DefaultMarkerColor = storage.ReadColor(STR_Appearance, STR_DefaultMarkerColor, COLOR_DefaultMarkerColor);
			this._AddMarkerOpacity = storage.ReadInt32(STR_Appearance, STR_AddMarkerOpacity, INT_AddMarkerOpacity);
			this._DeleteMarkerOpacity = storage.ReadInt32(STR_Appearance, STR_DeleteMarkerOpacity, INT_DeleteMarkerOpacity);
			this._ModifyMarkerOpacity = storage.ReadInt32(STR_Appearance, STR_ModifyMarkerOpacity, INT_ModifyMarkerOpacity);
			this._DefaultMarkerOpacity = storage.ReadInt32(STR_Appearance, STR_DefaultMarkerOpacity, INT_DefaultMarkerOpacity);
		}
		/// <summary>
		/// Writes the same eight keys that LoadFrom reads, so the two must keep the key constants
		/// in step; a null storage writes nothing.
		/// </summary>
		public void SaveTo(DecoupledStorage storage) {
			if (storage == null)
				return;
			storage.WriteColor(STR_Appearance, STR_AddMarkerColor, this._AddMarkerColor);
			storage.WriteColor(STR_Appearance, STR_DeleteMarkerColor, this._DeleteMarkerColor);
			storage.WriteColor(STR_Appearance, STR_ModifyMarkerColor, this._ModifyMarkerColor);
			storage.WriteColor(STR_Appearance, STR_DefaultMarkerColor, this._DefaultMarkerColor);
			storage.WriteInt32(STR_Appearance, STR_AddMarkerOpacity, this._AddMarkerOpacity);
			storage.WriteInt32(STR_Appearance, STR_DeleteMarkerOpacity, this._DeleteMarkerOpacity);
			storage.WriteInt32(STR_Appearance, STR_ModifyMarkerOpacity, this._ModifyMarkerOpacity);
			storage.WriteInt32(STR_Appearance, STR_DefaultMarkerOpacity, this._DefaultMarkerOpacity);
		}
		public Color AddMarkerColor { get { return this._AddMarkerColor; } set { this._AddMarkerColor = value; } }
		public Color DeleteMarkerColor { get { return this._DeleteMarkerColor; } set { this._DeleteMarkerColor = value; } }
		public Color ModifyMarkerColor { get { return this._ModifyMarkerColor; } set { this._ModifyMarkerColor = value; } }
		public Color DefaultMarkerColor { get { return this._DefaultMarkerColor; } set { this._DefaultMarkerColor = value; } }
		/// <summary>
		/// The opacity setters skip the store when the value is unchanged and accept any int.
		/// </summary>
		public int AddMarkerOpacity {
			get { return _AddMarkerOpacity; }
			set {
				if (_AddMarkerOpacity == value) return;
				_AddMarkerOpacity = value;
			}
		}
		public int DeleteMarkerOpacity {
			get { return _DeleteMarkerOpacity; }
			set {
				if (_DeleteMarkerOpacity == value) return;
				_DeleteMarkerOpacity = value;
			}
		}
		public int ModifyMarkerOpacity {
			get { return _ModifyMarkerOpacity; }
			set {
				if (_ModifyMarkerOpacity == value) return;
				_ModifyMarkerOpacity = value;
			}
		}
		public int DefaultMarkerOpacity {
			get { return _DefaultMarkerOpacity; }
			set {
				if (_DefaultMarkerOpacity == value) return;
				_DefaultMarkerOpacity = value;
			}
		}
	}

	/// <summary>
	/// One node of a dependency tree: the element it stands for, the node that found it, and the
	/// child nodes found while tracing it.
	/// </summary>
	public class CodeDependency {
		CodeDependency _Parent;
		LanguageElement _Element;
		ArrayList _DirectDependencies;
		ArrayList _PreviouslyFoundDependencies;
		public CodeDependency(LanguageElement element) {
			_Element = element;
			_DirectDependencies = new ArrayList();
			_PreviouslyFoundDependencies = new ArrayList();
		}
		/// <summary>
		/// Returns the element's name, or an empty string when the element is null.
		/// </summary>
		public override string ToString() {
			StringBuilder sb = new StringBuilder("");
			if (_Element != null) {
				sb.AppendFormat("{0}", _Element.Name);
			}
			return sb.ToString(); 
		}
		/// <summary>
		/// Only records the parent link; adding this node to the parent's DirectDependencies is
		/// done separately by CodeDependencyBuilder.Build.
		/// </summary>
		public void SetParent(CodeDependency parent) {
			if (_Parent == parent)
				return;
			_Parent = parent;
		}
		public CodeDependency Parent {
			get { return _Parent; }
		}
		public LanguageElement Element {
			get { return _Element; }
		}
		public ArrayList DirectDependencies {
			get { return _DirectDependencies; }
		}
		public ArrayList PreviouslyFoundDependencies {
			get { return _PreviouslyFoundDependencies; }
		}
	}
	/// <summary>
	/// Static helpers that build a CodeDependency tree for an element by searching backward for the
	/// assignments and initializers that give it a value; the private constructor prevents
	/// instances.
	/// </summary>
	public class CodeDependencyBuilder {
		private CodeDependencyBuilder() { }
		/// <summary>
		/// Scans a node list. Each reference to a different name that resolves to a local
		/// declaration outside the parent's element starts a child dependency, and every node is
		/// then searched recursively for more references. Example: tracing a through int a = b + c
		/// adds children for b and c.
		/// </summary>
		static void BuildLocalDependenciesFromNodes(Hashtable table, NodeList nodes, LanguageElement element, CodeDependencyTargets target, CodeDependency parent) {
			ISourceTreeResolver resolver = ParserServices.SourceTreeResolver;
			for (int i = 0; i < nodes.Count; i++) {
				LanguageElement node = nodes[i] as LanguageElement;
				if (node is ElementReferenceExpression && node.Name != element.Name) {
					LanguageElement local = SourceModelUtils.FindLocalDeclaration(node);
					if (local != null) {
						// Declarations that the traced element contains, as reported by Contains,
						// are skipped, so references to them do not become children.
						if (!parent.Element.Contains(local)) {
							// The result is discarded here because Build attaches the new node to
							// parent itself; it returns null without attaching when the reference
							// was already visited.
							Build(table, node, target, parent);
						}
					}
				}
				// Descends into every node, whether or not it became a child, so references nested
				// inside calls or operators are reached.
				CollectDependencies(table, node, element, target, parent);
			}
		}
		/// <summary>
		/// Visits detail nodes before ordinary child nodes; a null current or null element does
		/// nothing.
		/// </summary>
		static void CollectDependencies(Hashtable table, LanguageElement current, LanguageElement element, CodeDependencyTargets target, CodeDependency parent) {
			if (current != null) {
				if (element != null) {
					BuildLocalDependenciesFromNodes(table, current.DetailNodes, element, target, parent);
					BuildLocalDependenciesFromNodes(table, current.Nodes, element, target, parent);
				}
			}
		}
		/// <summary>
		/// Collects dependencies only where the traced name is set: an Assignment or
		/// AssignmentExpression whose left side is a reference with that name, or an
		/// InitializedVariable with that name. Other elements are ignored. Names are compared as
		/// strings, not by resolved declaration.
		/// </summary>
		static void ProcessElement(Hashtable table, LanguageElement current, LanguageElement element, CodeDependencyTargets target, CodeDependency parent) {
			if (current != null) {
				if (element != null) {
					if (current is Assignment) {
						Assignment assignment = current as Assignment;
						if (assignment.LeftSide is ElementReferenceExpression) {
							if (assignment.LeftSide.Name == element.Name) {
								CollectDependencies(table, current, element, target, parent);
								return;
							}
						}
					}
					else if (current is AssignmentExpression) {
						AssignmentExpression assignment = current as AssignmentExpression;
						if (assignment.LeftSide is ElementReferenceExpression) {
							if (assignment.LeftSide.Name == element.Name) {
								CollectDependencies(table, current, element, target, parent);
								return;
							}
						}
					}
					else if (current is InitializedVariable) {
						if (current.Name == element.Name) {
							CollectDependencies(table, current, element, target, parent);
						}
					}
				}
			}
		}
		/// <summary>
		/// Walks backward from current, to the previous sibling or to the parent when there is
		/// none, and processes each stop, so earlier assignments in the enclosing blocks are seen.
		/// </summary>
		static void BuildLocalDependencies(Hashtable table, LanguageElement current, LanguageElement element, CodeDependencyTargets target, CodeDependency parent) {
			if (current == null)
				return;
			if (element == null)
				return;

			// When the walk starts on the declaration itself, only that declaration is processed
			// and nothing before it.
			if ((current is Variable) || (current is Param)) {
				if (current.Name == element.Name) {
					ProcessElement(table, current, element, target, parent);
					return;
				}
			}
			LanguageElement previous = current.PreviousSibling;
			if (previous == null) {
				previous = current.Parent;
			}
			if (previous == null)
				return;
			ProcessElement(table, previous, element, target, parent);

			// Reaching the declaration of the traced name ends the walk, because assignments
			// before it cannot set this variable.
			if ((previous is Variable) || (previous is Param)) {
				if (previous.Name == element.Name) {
					return;
				}
			}

			// Stops at the enclosing method or property after processing it, so the walk never
			// leaves the member.
			if ((previous is Method) || (previous is Property)) {
				return;
			}
			// Each step makes one recursive call, so stack depth grows with the number of siblings
			// and ancestors passed.
			BuildLocalDependencies(table, previous, element, target, parent);
		}
		/// <summary>
		/// Creates and links a node for element unless table already holds it, which keeps cycles
		/// such as a = b; b = a from recursing forever. Only the Local target starts the backward
		/// search; other targets yield a single node with no children.
		/// </summary>
		static CodeDependency Build(Hashtable table, LanguageElement element, CodeDependencyTargets target, CodeDependency parent) {
			if (table != null) {
				if (table.ContainsKey(element))
					return null;
			}
			// The table serves as a visited set, with the element as both key and value.
			table.Add(element, element);
			CodeDependency dependency = new CodeDependency(element);
			dependency.SetParent(parent);
			if (parent != null) {
				parent.DirectDependencies.Add(dependency);
			}
			if (target == CodeDependencyTargets.Local) {
				BuildLocalDependencies(table, element, element, target, dependency);
			}
			return dependency;
		}
		/// <summary>
		/// Returns null for a null element, otherwise a root node whose Parent is null; each call
		/// uses a fresh visited table.
		/// </summary>
		public static CodeDependency Build(LanguageElement element, CodeDependencyTargets target) {
			if (element == null)
				return null;

			Hashtable table = new Hashtable();
			return Build(table, element, target, null);
		}
	}

	/// <summary>
	/// Base for issues: a provider, a source range and a highlight flag, plus an optional text
	/// marker that, while live, supplies and receives the range.
	/// </summary>
	[Serializable]
	public abstract class BaseCodeIssue : ISerializable {
		/// <summary>
		/// An empty provider name means no provider was set when the issue was saved. In that case
		/// the provider stays null, and other names are looked up again through SolriNex.Issues.
		/// </summary>
		protected BaseCodeIssue(SerializationInfo info, StreamingContext context) {
			string providerName = info.GetString("_ProviderName");
			if (!String.IsNullOrEmpty(providerName))
				_Provider = SolriNex.Issues.Get(providerName);
			// The marker is not serialized, so a deserialized issue starts unbound and reads its
			// range from _Range.
			_Range = (SourceRange)info.GetValue("_Range", typeof(SourceRange));
			_HighlightInCodeEditor = info.GetBoolean("_HighlightInCodeEditor");
		}
		/// <summary>
		/// Delegates to the main constructor with a null provider and SourceRange.Empty.
		/// </summary>
		public BaseCodeIssue()
			: this(null, SourceRange.Empty) {
		}
		public BaseCodeIssue(CodeIssueProvider provider, SourceRange range) {
			_Provider = provider;
			_Range = range;
			_Marker = null;
			// Highlighting starts on; it reaches a marker only once BindToTextMarker is called.
			_HighlightInCodeEditor = true;
		}
		CodeIssueProvider _Provider;
		SourceRange _Range;
		bool _HighlightInCodeEditor;
		TextMarkers.ITextMarker _Marker;
		/// <summary>
		/// A live marker wins over the stored range because it follows text edits; once the marker
		/// is released or unbound, the stored copy is returned.
		/// </summary>
		SourceRange GetRange() {
			if ((_Marker != null)
				&& (!_Marker.IsReleased)) {
				return _Marker.Range;
			} else
				return _Range;
		}
		/// <summary>
		/// Writes to a live marker and always to _Range, so the stored copy stays current if the
		/// binding later goes away.
		/// </summary>
		void SetRange(SourceRange range) {
			if ((_Marker != null)
				&& (!_Marker.IsReleased))
				_Marker.Range = range;
			_Range = range;
		}
		/// <summary>
		/// All four marker events go to the same handler, which drops the binding; UnHookEvents
		/// must remove exactly this set.
		/// </summary>
		void HookEvents() {
			_Marker.Released += ehRemoveMarker;
			_Marker.Invalidated += ehRemoveMarker;
			_Marker.SpanReloaded += ehRemoveMarker;
			_Marker.BeforeBufferClose += ehRemoveMarker;
		}
		/// <summary>
		/// Requires _Marker to be non-null; its only caller checks that first.
		/// </summary>
		void UnHookEvents() {
			_Marker.Released -= ehRemoveMarker;
			_Marker.Invalidated -= ehRemoveMarker;
			_Marker.SpanReloaded -= ehRemoveMarker;
			_Marker.BeforeBufferClose -= ehRemoveMarker;
		}
		void ehRemoveMarker(object sender, EventArgs e) {
			RemoveTextMarkerBinding();
		}
		/// <summary>
		/// Applies the flag to a live marker; a missing or released marker is left alone.
		/// </summary>
		void SetMarkerVisibility() {
			if ((_Marker == null)
				|| (_Marker.IsReleased))
				return;
			if (_HighlightInCodeEditor)
				_Marker.Show();
			else
				_Marker.Hide();
		}
		/// <summary>
		/// A null marker is ignored, and any existing binding stays. Otherwise the old marker is
		/// unhooked first so its events no longer reach this issue, then the new one is hooked and
		/// shown or hidden.
		/// </summary>
		internal void BindToTextMarker(TextMarkers.ITextMarker marker) {
			if (marker == null)
				return;
			RemoveTextMarkerBinding();
			_Marker = marker;
			HookEvents();
			SetMarkerVisibility();
		}
		/// <summary>
		/// Drops only the link and the handlers. It does not hide the marker, and _Range keeps its
		/// last stored value rather than the marker's.
		/// </summary>
		internal void RemoveTextMarkerBinding() {
			if (_Marker == null)
				return;
			UnHookEvents();
			_Marker = null;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void UpdateRangeFromMarker() {
			if (_Marker == null)
				return;
			_Range = _Marker.Range;
		}
		/// <summary>
		/// The provider is stored by name, or as an empty string when there is none; the protected
		/// constructor reads the same three keys.
		/// </summary>
		[System.Security.Permissions.SecurityPermissionAttribute(System.Security.Permissions.SecurityAction.Demand, SerializationFormatter = true)]
		public virtual void GetObjectData(SerializationInfo info, StreamingContext context) {
			string providerName = string.Empty;
			if (_Provider != null)
				providerName = _Provider.Name;
			info.AddValue("_ProviderName", providerName);
			info.AddValue("_Range", _Range, typeof(SourceRange));
			info.AddValue("_HighlightInCodeEditor", _HighlightInCodeEditor);
		}
		public CodeIssueProvider Provider {
			get { return _Provider; }
			set { _Provider = value; }
		}
		public SourceRange Range {
			get { return GetRange(); }
			set { SetRange(value); }
		}
		/// <summary>
		/// Marker visibility is reapplied only when the value actually changes.
		/// </summary>
		public bool HighlightInCodeEditor {
			get { return _HighlightInCodeEditor; }
			set {
				if (_HighlightInCodeEditor == value)
					return;
				_HighlightInCodeEditor = value;
				SetMarkerVisibility();
			}
		}
	}

	/// <summary>
	/// A file location linked to an issue, given by project name, file path and range, and kept in
	/// a CodeIssue's list of related locations.
	/// </summary>
	[Serializable]
	public class CodeIssueRelatedLocation {
		string _ProjectFullName;
		string _FilePath;
		SourceRange _Range;

		/// <summary>
		/// Reads the same three keys that GetObjectData writes.
		/// </summary>
		protected CodeIssueRelatedLocation(SerializationInfo info, StreamingContext context) {
			_ProjectFullName = info.GetString("_ProjectFullName");
			_FilePath = info.GetString("_FilePath");
			_Range = (SourceRange)info.GetValue("_Range", typeof(SourceRange));
		}


		public CodeIssueRelatedLocation(string projectFullName, string filePath, SourceRange range) {
			_ProjectFullName = projectFullName;
			_FilePath = filePath;
			_Range = range;
		}

		[System.Security.Permissions.SecurityPermissionAttribute(System.Security.Permissions.SecurityAction.Demand, SerializationFormatter = true)]
		public virtual void GetObjectData(SerializationInfo info, StreamingContext context) {
			info.AddValue("_ProjectFullName", _ProjectFullName);
			info.AddValue("_FilePath", _FilePath);
			info.AddValue("_Range", _Range, typeof(SourceRange));
		}

		public string ProjectFullName {
			get { return _ProjectFullName; }
			set { _ProjectFullName = value; }
		}
		public string FilePath {
			get { return _FilePath; }
			set { _FilePath = value; }
		}
		public SourceRange Range {
			get { return _Range; }
			set { _Range = value; }
		}
	}
	/// <summary>
	/// An issue with a type, a message, optional data, a separate highlight range and a list of
	/// related locations, added to the base range and provider.
	/// </summary>
	[Serializable]
	public class CodeIssue : BaseCodeIssue {
		protected CodeIssue(SerializationInfo info, StreamingContext context)
			: base(info, context) {
			// Reads the keys written by GetObjectData after the base fields; _Data is not among
			// them, so it stays null after deserialization.
			_HighlightRange = (SourceRange)info.GetValue("_HighlightRange", typeof(SourceRange));
			_Type = (CodeIssueType)info.GetValue("_Type", typeof(CodeIssueType));
			_Message = info.GetString("_Message");
			_RelatedLocations = (List<CodeIssueRelatedLocation>)info.GetValue("_RelatedLocations", typeof(List<CodeIssueRelatedLocation>));
		}
		/// <summary>
		/// Leaves _Message and _RelatedLocations null and the base range at SourceRange.Empty.
		/// </summary>
		public CodeIssue() { }
		/// <summary>
		/// The shorter constructors supply SourceRange.Empty for the highlight range, an empty
		/// message and null data.
		/// </summary>
		public CodeIssue(CodeIssueProvider provider, SourceRange range, CodeIssueType type)
			: this(provider, range, SourceRange.Empty, type, string.Empty, null) { }
		public CodeIssue(CodeIssueProvider provider, SourceRange range, CodeIssueType type, string message)
			: this(provider, range, SourceRange.Empty, type, message, null) { }
		public CodeIssue(CodeIssueProvider provider, SourceRange range, CodeIssueType type, string message, object data)
			: this(provider, range, SourceRange.Empty, type, message, data) { }
		public CodeIssue(CodeIssueProvider provider, SourceRange range, SourceRange highlightRange, CodeIssueType type, string message, object data)
			: base(provider, range) {
			_Type = type;
			_Message = message;
			_Data = data;
			_HighlightRange = highlightRange;
		}
		[System.Security.Permissions.SecurityPermissionAttribute(System.Security.Permissions.SecurityAction.Demand, SerializationFormatter = true)]
		public override void GetObjectData(SerializationInfo info, StreamingContext context) {
			// Base fields are written first, and the derived keys must match those the protected
			// constructor reads.
			base.GetObjectData(info, context);
			info.AddValue("_HighlightRange", _HighlightRange, typeof(SourceRange));
			info.AddValue("_Type", _Type, typeof(CodeIssueType));
			info.AddValue("_Message", _Message);
			// The list is stored as it is and may be null when no location was added.
			info.AddValue("_RelatedLocations", _RelatedLocations, typeof(List<CodeIssueRelatedLocation>));
		}
		/// <summary>
		/// Null or empty file paths are ignored; the list is created on the first add, and
		/// duplicates are kept.
		/// </summary>
		public virtual void AddRelatedLocation(string projectFullName, string filePath, SourceRange range) {
			if (string.IsNullOrEmpty(filePath))
				return;
			CodeIssueRelatedLocation location = new CodeIssueRelatedLocation(projectFullName, filePath, range);
			if (_RelatedLocations == null)
				_RelatedLocations = new List<CodeIssueRelatedLocation>();
			_RelatedLocations.Add(location);
		}
		/// <summary>
		/// Yields lazily from the live list, or nothing when no location was added; adding a
		/// location during enumeration makes the List enumerator throw on its next step.
		/// </summary>
		public virtual IEnumerable<CodeIssueRelatedLocation> GetRelatedLocations() {
			if (_RelatedLocations != null)
				foreach (CodeIssueRelatedLocation location in _RelatedLocations)
					yield return location;
			yield break;
		}

		CodeIssueType _Type;
		string _Message;
		object _Data = null;
		SourceRange _HighlightRange;
		List<CodeIssueRelatedLocation> _RelatedLocations;
		public CodeIssueType Type {
			get { return _Type; }
			set { _Type = value; }
		}
		public string Message {
			get { return _Message; }
			set { _Message = value; }
		}
		public object Data {
			get { return _Data; }
			set { _Data = value; }
		}
		public SourceRange HighlightRange {
			get { return _HighlightRange; }
			set { _HighlightRange = value; }
		}
	}
}
