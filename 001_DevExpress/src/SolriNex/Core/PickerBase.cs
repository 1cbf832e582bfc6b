/*
 * Base component for editor pickers that, once started on a text view, respond to navigation,
 * accept and cancel commands while active and visible. EndInit runs OnInit at most once, which
 * subscribes to document-closing, paint, key and view-activation events and marks the picker
 * inactive. OnDispose removes those subscriptions, while the menu-shown handler is attached from
 * construction until disposal. Start checks the view and state, records the view and its document,
 * sets the picker active and registers it through Refactoring.ActivatePicker. Public move, focus
 * and check methods pass first through the matching Supports* property, then through IsActive and
 * IsVisible, before calling the overridable On* method a derived class supplies.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using EnvDTE;
using DevExpress.SolriNex.Win32.Interfaces;

namespace DevExpress.SolriNex.Core
{
	[ToolboxItem( false )]
	public abstract class PickerBase : Component, ISupportInitialize
	{
		#region Public Enums
		/// <summary>
		/// Tracks EndInit progress so that OnInit runs at most once.
		/// </summary>
		protected enum InitializeState: byte 
		{
			Uninitialized = 0,
			Initializing = 1,
			Initialized = 2
		}
		#endregion
		#region Public Events
		/// <summary>
		/// Backing delegates for the explicit event accessors below; they are raised from OnAccept
		/// and OnCancel.
		/// </summary>
		private EventHandler _Accepted;
		private EventHandler _Cancelled;
		[EditorBrowsable( EditorBrowsableState.Never ), Browsable( false )]
		public event EventHandler Accepted 
		{
			add{  _Accepted = ( EventHandler)Delegate.Combine(_Accepted , value ); }
			remove{ _Accepted = (EventHandler)Delegate.Remove(_Accepted , value ); }
		}
		[EditorBrowsable( EditorBrowsableState.Never ), Browsable( false )]
		public event EventHandler Cancelled 
		{
			add{  _Cancelled = ( EventHandler)Delegate.Combine(_Cancelled , value ); }
			remove{ _Cancelled = (EventHandler)Delegate.Remove(_Cancelled , value ); }
		}
		#endregion
		private System.ComponentModel.Container components = null;//must left it in for proper design view layout

		private bool _IsActive;
		private PickerBase.InitializeState _Initialized;
		private bool _IsModalMode;
		private TextView _ActiveView;
		private TextDocument _ActiveDocument;

#region Ctor-Dtor
		public PickerBase(System.ComponentModel.IContainer container)
		{
			///
			/// Required for Windows.Forms ComponentDesigner support
			///
			container.Add(this);
			InitializeComponent();
		}
		public PickerBase()
		{
			// Both constructors attach the menu-shown handler, so the instance must be disposed to
			// remove that subscription.
			InitializeComponent();
		}
		private void InitializeComponent()
		{
			SubscribeEvents();
			components = new System.ComponentModel.Container();
		}		
		#endregion

		#region ISupportInitialize Members
		void ISupportInitialize.BeginInit()
		{
		}

		void ISupportInitialize.EndInit()
		{
			// Any later EndInit returns at once; the finally marks the picker Initialized even if
			// OnInit throws.
			if( _Initialized != InitializeState.Uninitialized )
				return;
			_Initialized = InitializeState.Initializing;
			try
			{
				OnInit();
			}
			finally
			{
				_Initialized = InitializeState.Initialized;
			}
		}
		#endregion

		#region Dispose
		protected override void Dispose( bool disposing )
		{
			// The menu handler is detached first, then OnDispose removes the editor events, then
			// the designer container is disposed.
			if( disposing )
			{
				UnSubscribeEvents();
				OnDispose();
				if(components != null)
					components.Dispose();
			}
			base.Dispose( disposing );
		}
		#endregion

#region Private declarations
		private void SubscribeEvents()
		{
			EventNexus.MenuShown += new AccessibleEventHandler(ehMenuShown);
		}
		private void UnSubscribeEvents()
		{
			EventNexus.MenuShown -= new AccessibleEventHandler(ehMenuShown);
		}
		private void ehMenuShown(IAccessible obj)
		{
			if (!IsActive)
				return;
			// An opened menu cancels an active picker; Cancel also requires the picker to be
			// visible.
			Cancel();
		}
		private void ehDocumentClosing(DocumentEventArgs ea)
		{
			// Compares against the document captured by SetActiveView and calls OnCancel directly,
			// so it skips the active and visible checks that Cancel applies.
			if(ea.Document == _ActiveDocument)
				OnCancel();
		}
		private void ehEditorPaintForeground(EditorPaintEventArgs ea)
		{
			// Paints only on the view the picker was started on, and only while that view is the
			// active one.
			if(IsActive && IsVisible && ea.TextView == _ActiveView)
				OnPaint(ea);
		}
		private void ehKeyPressed(KeyPressedEventArgs ea)
		{
			if(IsActive && IsVisible && IsModalMode)
				ea.EatKey();
		}
		private void ehTextViewActivated(TextViewEventArgs ea)
		{
			if(!IsActive)
				return;
			// Hints come back when the user returns to the picker's view and are hidden for any
			// other view.
			if (ActiveView == ea.TextView)
				ShowHinting();
			else
				HideHinting();
		}
		#endregion

		#region Overridables
		protected virtual void OnDispose()
		{
			// Removing a newly created delegate works because delegate equality compares the
			// target and the method.
			EventNexus.DocumentClosing -= new DocumentEventHandler(ehDocumentClosing);
			EventNexus.EditorPaintForeground -= new EditorPaintEventHandler(ehEditorPaintForeground);
			EventNexus.KeyPressed -= new KeyPressedEventHandler(ehKeyPressed);
			EventNexus.TextViewActivated -= new TextViewHandler(ehTextViewActivated);
		}
		protected virtual void OnInit()
		{
			EventNexus.DocumentClosing += new DocumentEventHandler(ehDocumentClosing);
			EventNexus.EditorPaintForeground += new EditorPaintEventHandler(ehEditorPaintForeground);
			EventNexus.KeyPressed += new KeyPressedEventHandler(ehKeyPressed);
			EventNexus.TextViewActivated += new TextViewHandler(ehTextViewActivated);
			SetActiveCore(false);
		}
		protected virtual void OnActivate()
		{

		}
		protected virtual void OnDeactivate()
		{

		}
		protected virtual void OnMoveDown(int steps)
		{

		}
		protected virtual void OnMoveUp(int steps)
		{

		}
		protected virtual void OnMovePageDown()
		{

		}
		protected virtual void OnMovePageUp()
		{

		}
		protected virtual void OnMoveHome()
		{

		}
		protected virtual void OnMoveEnd()
		{

		}
		protected virtual void OnMoveLeft(int steps)
		{

		}
		protected virtual void OnMoveRight(int steps)
		{

		}
		protected virtual void OnFocusPrevious(int steps)
		{

		}
		protected virtual void OnFocusNext(int steps)
		{

		}
		protected virtual void OnCheck()
		{

		}
		protected virtual void OnAccept()
		{
			if(_Accepted != null)
				_Accepted(this, EventArgs.Empty);
		}
		protected virtual void OnCancel()
		{
			if(_Cancelled != null)
				_Cancelled(this, EventArgs.Empty);
		}
		protected virtual void OnStop()
		{

		}
		protected virtual void OnPaint(EditorPaintEventArgs ea)
		{

		}
		protected virtual void ShowHinting()
		{
		}
		protected virtual void HideHinting()
		{
		}
		#endregion

		#region Protected declarations
		protected void SetActiveCore(bool active)
		{
			_IsActive = active;
		}
		protected void SetActiveView(TextView view)
		{
			// Both fields are reset first, so a null view leaves no stale document from an earlier
			// start.
			_ActiveView = null;
			_ActiveDocument = null;
			if(view == null)
				return;
			_ActiveView = view;
			_ActiveDocument = view.TextDocument;
		}
		#endregion

		#region Activation
		/// <summary>
		/// Synchronized locks on the instance. Activate sets the flag before registering, and
		/// Deactivate unregisters before clearing it.
		/// </summary>
		[MethodImpl(MethodImplOptions.Synchronized)]
		protected void Activate()
		{
			SetActiveCore(true);
			SolriNex.Refactoring.ActivatePicker(this);
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		protected void Deactivate()
		{			
			SolriNex.Refactoring.DeactivatePicker(this);
			SetActiveCore(false);
		}
		#endregion
		#region Properties
		protected bool Initialized 
		{
			get{return _Initialized == InitializeState.Initialized;}
		}
		protected virtual bool SupportsVerticalMoves
		{
			get {return false;}
		}
		protected virtual bool SupportsHorizontalMoves
		{
			get {return false;}
		}
		protected virtual bool SupportsChecks
		{
			get {return false;}
		}
		protected virtual bool SupportsFocusing
		{
			get {return false;}
		}
		#endregion
		#region Public Mothods
		public void MoveDown()
		{
			MoveDown(1);
		}
		public void MoveDown(int steps)
		{
			// With SupportsVerticalMoves false the call is ignored whatever the picker's state.
			if(!SupportsVerticalMoves)
				return;
			if(IsActive && IsVisible)
				OnMoveDown(steps);
		}
		public void MoveUp()
		{
			MoveUp(1);
		}
		public void MoveUp(int steps)
		{
			if(!SupportsVerticalMoves)
				return;
			if(IsActive && IsVisible)
				OnMoveUp(steps);
		}
		public void MoveLeft()
		{
			if(!SupportsHorizontalMoves)
				return;
			// Horizontal moves are always one step; there is no overload that takes a count.
			if(IsActive && IsVisible)
				OnMoveLeft(1);
		}
		public void MoveRight()
		{
			if(!SupportsHorizontalMoves)
				return;
			if(IsActive && IsVisible)
				OnMoveRight(1);
		}
		public void MovePageDown()
		{
			if(!SupportsVerticalMoves)
				return;
			if(IsActive && IsVisible)
				OnMovePageDown();
		}
		public void MovePageUp()
		{
			if(!SupportsVerticalMoves)
				return;
			if(IsActive && IsVisible)
				OnMovePageUp();
		}
		public void MoveEnd()
		{
			if(!SupportsVerticalMoves)
				return;
			if(IsActive && IsVisible)
				OnMoveEnd();
		}
		public void MoveHome()
		{
			if(!SupportsVerticalMoves)
				return;
			if(IsActive && IsVisible)
				OnMoveHome();
		}
		public void FocusPrevious()
		{
			if(!SupportsFocusing)
				return;
			if(IsActive && IsVisible)
				OnFocusPrevious(1);
		}
		public void FocusNext()
		{
			if(!SupportsFocusing)
				return;
			if(IsActive && IsVisible)
				OnFocusNext(1);
		}
		public void Check()
		{
			if(!SupportsChecks)
				return;
			if(IsActive && IsVisible)
				OnCheck();
		}
		public void Accept()
		{
			if(IsActive && IsVisible)
				OnAccept();
		}
		public void Cancel()
		{
			if(IsActive && IsVisible)
				OnCancel();
		}
		protected void InternalStart(TextView view)
		{
			if(view == null)
				throw new ArgumentNullException("view");
			// A picker can be started only once per activation, so starting it again while active
			// throws.
			if(IsActive)
				throw new InvalidOperationException("Cannot start target picker because it is already active.");
			if(!SolriNex.Initialized)
				throw new InvalidOperationException("Cannot start target picker the ZenmeRix is not initialized.");
			SetActiveView(view);
			Activate();
		}
		public virtual void Start()
		{
			// Uses the editor's currently active view; if there is none, InternalStart throws
			// ArgumentNullException.
			Start(SolriNex.TextViews.Active);
		}
		public virtual void Start(TextView view)
		{
			InternalStart(view);
		}
		public void Stop()
		{
			if(!IsActive)
				return;
			// Only calls OnStop; it does not itself call Deactivate or clear IsActive.
			OnStop();
		}
		[EditorBrowsable( EditorBrowsableState.Never )]
		public void AcceptAll()
		{
		}
		#endregion
		#region Properties
		[Browsable(false)]
		public bool IsActive
		{
			get {return _IsActive;}
		}
		[Browsable(false)]
		public bool IsVisible
		{
			// False before Start and whenever another view becomes the active one.
			get {return _ActiveView != null && _ActiveView == SolriNex.TextViews.Active; }
		}
		[Browsable(true)]
		public bool IsModalMode
		{
			get {return _IsModalMode;}
			set
			{
				if(_IsModalMode == value)
					return;
				_IsModalMode = value;
			}
		}
		[Browsable(false)]
		public TextView ActiveView
		{
			get {return _ActiveView;}
		}
		[Browsable(false)]
		public TextDocument ActiveDocument
		{
			get {return _ActiveDocument;}
		}
		#endregion
		[Obsolete("Use PickerBase.MoveUp")]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public void JumpUp(int step)
		{
			MoveDown(step);
		}
		[Obsolete("Use PickerBase.MoveDown")]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public void JumpDown(int step)
		{
			MoveUp(step);
		}

		public abstract void Refresh();
	}
}
