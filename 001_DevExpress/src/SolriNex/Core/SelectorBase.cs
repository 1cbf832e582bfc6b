/*
 * Base component for in-editor selectors that react to editor events while they are active.
 * Initialize subscribes to key presses, refactoring activation, document closing and background
 * painting on EventNexus and marks the selector inactive; Dispose removes those handlers. Incoming
 * events are filtered by the active flag, by whether the selector's view is the current text view,
 * and by the suspend flag, then forwarded to virtual hooks that subclasses override. Start records
 * a view and its document, while Stop, focus moves, accept, cancel, suspend and resume are empty
 * virtuals here.
 */
namespace DevExpress.SolriNex.Core {
	using System.ComponentModel;

	public class SelectorBase : Component, ISupportInitialize {
		private Container components = null;
		private bool _IsActive;
		private bool _IsModalMode;
		private bool _InSuspendState;
		/// <summary>
		/// Set by Start; IsVisible compares it by reference with the active text view, so the
		/// selector is invisible before Start runs.
		/// </summary>
		protected TextView _ActiveView;
		protected TextDocument _ActiveDocument;

		#region Create/Desctroy
		public SelectorBase(IContainer container) {
			container.Add(this);
			InitializeComponent();
		}
		public SelectorBase() {
			InitializeComponent();
		}
		protected override void Dispose(bool disposing) {
			if (disposing) {
				// Removing a newly created delegate detaches the original handler, because
				// delegates to the same method and instance compare equal.
				FinlizeEvents();
				if (components != null) {
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}
		#endregion

		#region Designer generated code
		private void InitializeComponent() {
			components = new System.ComponentModel.Container();
		}
		#endregion

		/// <summary>
		/// Neither constructor calls this method. Each call adds another set of event handlers and
		/// resets the active flag to false.
		/// </summary>
		protected virtual void Initialize() {
			InitializeEvents();
			SetActiveCore(false);
		}

		/// <summary>
		/// Gets the status of selector. Returns true if this selector is active, otherwise returns false.
		/// </summary>
		[Category("Behaviour"), Browsable(false), Description("Gets the status of selector. Returns true if this selector is active, otherwise returns false.")]
		public bool IsActive {
			get { return _IsActive; }
		}
		/// <summary>
		/// Gets or sets if current selector is displayed on the TextView.
		/// </summary>
		[Description("Gets or sets if current selector is displayed on the TextView."), Browsable(false), Category("Behaviour")]
		public bool IsVisible {
			get { return _ActiveView != null && _ActiveView == SolriNex.Documents.ActiveTextView; }
		}
		/// <summary>
		/// Gets the suspend state of selector.
		/// </summary>
		[Description("Gets the suspend state of selector."), Category("Behaviour"), Browsable(false)]
		public bool InSuspendState {
			get { return _InSuspendState; }
			set { _InSuspendState = value; }
		}
		/// <summary>
		/// Gets the mode of selector. Returns true if selector is in modal mode. This means that all pressed keys except for selector actions will not go to VS editor.
		/// </summary>
		[Browsable(true), Description("Gets the mode of selector. Returns true if selector is in modal mode. This means that all pressed keys except for selector actions will not go to VS editor."), Category("Behaviour")]
		public bool IsModalMode {
			get { return _IsModalMode; }
			set {
				// Assigning the current value returns early; apart from that, the setter only
				// stores the value.
				if (_IsModalMode == value) {
					return;
				}
				_IsModalMode = value;
			}
		}
		#region Events
		#region Init/Fina
		private void InitializeEvents() {
			EventNexus.KeyPressed += new KeyPressedEventHandler(EventNexus_KeyPressed);
			EventNexus.RefactoringActivated += new RefactoringActivationEventHandler(EventNexus_RefactoringActivated);
			EventNexus.DocumentClosing += new DocumentEventHandler(EventNexus_DocumentClosing);
			EventNexus.EditorPaintBackground += new EditorPaintEventHandler(EventNexus_EditorPaintBackground);
		}
		private void FinlizeEvents() {
			EventNexus.KeyPressed -= new KeyPressedEventHandler(EventNexus_KeyPressed);
			EventNexus.RefactoringActivated -= new RefactoringActivationEventHandler(EventNexus_RefactoringActivated);
			EventNexus.DocumentClosing -= new DocumentEventHandler(EventNexus_DocumentClosing);
			EventNexus.EditorPaintBackground -= new EditorPaintEventHandler(EventNexus_EditorPaintBackground);
		}
		#endregion
		/// <summary>
		/// While active and visible, keys always reach OnKeyPressed, even when suspended.
		/// Suspension or a non-modal mode only stops the key from being swallowed.
		/// </summary>
		private void EventNexus_KeyPressed(KeyPressedEventArgs ea) {
			if (!IsActive || !IsVisible) {
				return;
			}
			if (IsModalMode && !InSuspendState) {
				ea.EatKey();
			}
			OnKeyPressed(ea.KeyCode);
		}
		/// <summary>
		/// Any refactoring activation stops an active selector, whichever view it occurs in.
		/// </summary>
		private void EventNexus_RefactoringActivated(RefactoringActivationEventArgs ea) {
			if (!IsActive) {
				return;
			}
			Stop();
		}
		private void EventNexus_EditorPaintBackground(EditorPaintEventArgs ea) {
			if (!IsActive || !IsVisible || InSuspendState) {
				return;
			}
			OnPaint(ea);
		}
		/// <summary>
		/// Forwarded without checking the active, visible or suspend flags, so an override has to
		/// check which document is closing.
		/// </summary>
		private void EventNexus_DocumentClosing(DocumentEventArgs ea) {
			OnDocumentClosing(ea);
		}
		#endregion

		#region Event handlers
		protected virtual void OnKeyPressed(int keyCode) { }
		protected virtual void OnCanceled() { }
		protected virtual void OnStopped() { }
		protected virtual void OnPaint(EditorPaintEventArgs ea) { }
		protected virtual void OnDocumentClosing(DocumentEventArgs ea) { }
		#endregion

		#region ISupportInitialize Members

		public virtual void BeginInit() { }
		public virtual void EndInit() { }
		#endregion

		#region Methods
		/// <summary>
		/// The only place in this class where the active flag changes; Start does not set it, so
		/// subclasses call this with true themselves.
		/// </summary>
		protected void SetActiveCore(bool active) {
			_IsActive = active;
		}
		public virtual void Start() {
			Start(SolriNex.TextViews.Active);
		}
		/// <summary>
		/// The view is dereferenced immediately, so passing null throws a NullReferenceException.
		/// </summary>
		public virtual void Start(TextView view) {
			_ActiveView = view;
			_ActiveDocument = view.TextDocument;
		}
		public virtual void Stop() {
		}
		public virtual void FocusNext() {
		}
		public virtual void FocusPrevious() {
		}
		public virtual void Accept() {
		}
		public virtual void AcceptAll() {
		}
		public virtual void Cancel() {
		}
		public virtual void Suspend() {
		}
		public virtual void Resume() {
		}
		#endregion
	}
}
