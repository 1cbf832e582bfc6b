/*
 * Hosts a document-editing ActiveX control in Windows Forms through AxHost and forwards its
 * properties, methods and events to the HWPCONTROLLib._DHwpCtrl object held in ocx. The
 * constructor fills ocx from HwpCtrl.HwpDocCtrl.Create, and AttachInterfaces replaces it with
 * GetOcx's result only when that cast succeeds. Each wrapper throws InvalidActiveXStateException
 * while ocx is null; short overloads fill omitted optional arguments with
 * System.Reflection.Missing.Value and call through reflection. Four event fields are updated by
 * compare-and-swap loops and fired by internal Raise methods, and CreateSink and DetachSink manage
 * the connection point. Platforms reporting PlatformID.Unix take their own handle and mnemonic
 * paths.
 */
namespace AxHWPCONTROLLib
{
	/// <summary>
	/// DefaultEvent makes NotifyMessage the event the designer wires up on a double-click. The GUID
	/// in ClsidAttribute must stay identical to the string passed to the base constructor, because
	/// AxHost creates the ActiveX object from that class id. DesignTimeVisible(true) lets the
	/// control appear on a design surface.
	/// </summary>
	[System.ComponentModel.DefaultEvent("NotifyMessage")]
	[System.Windows.Forms.AxHost.ClsidAttribute("{bd9c32de-3155-4691-8972-097d53b10052}")]
	[System.ComponentModel.DesignTimeVisible(true)]
	public class AxHwpCtrl : System.Windows.Forms.AxHost
	{
		/// <summary>
		/// This holds the stand-in (stubs/HwpCtrl) until AttachInterfaces succeeds. Every property and method below checks
		/// it first and throws InvalidActiveXStateException rather than making a COM call on a
		/// control that has not been created yet.
		/// </summary>
		private HWPCONTROLLib._DHwpCtrl ocx;

		/// <summary>
		/// Sink object handed to the connection point in CreateSink; it is built there with this
		/// control as its owner, separately from the multicaster the constructor passes to
		/// HwpDocCtrl.Create.
		/// </summary>
		private AxHwpCtrlEventMulticaster eventMulticaster;

		/// <summary>
		/// Null until CreateSink gets through the ConnectionPointCookie constructor; DetachSink
		/// calls Disconnect on it, so it must be set before that call can succeed.
		/// </summary>
		private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;

		/// <summary>
		/// Invocation list behind the NotifyMessage event; null means no subscriber. It is only
		/// written through Interlocked.CompareExchange in the event accessors and only read by
		/// RaiseOnNotifyMessage.
		/// </summary>
		private _DHwpCtrlEvents_NotifyMessageEventHandler notifyMessageHandler;

		/// <summary>
		/// Backing list for OnMouseLButtonDown, replaced atomically by its accessors and read by
		/// RaiseOnOnMouseLButtonDown; null while nobody is subscribed.
		/// </summary>
		private _DHwpCtrlEvents_OnMouseLButtonDownEventHandler mouseLButtonDownHandler;

		/// <summary>
		/// Backing list for OnScroll, kept the same way as the other handler fields and fired by
		/// RaiseOnOnScroll.
		/// </summary>
		private _DHwpCtrlEvents_OnScrollEventHandler scrollHandler;

		/// <summary>
		/// Backing list for OnMouseLButtonUp, fired by RaiseOnOnMouseLButtonUp; each add or remove
		/// swaps in a whole new delegate instead of changing this one in place.
		/// </summary>
		private _DHwpCtrlEvents_OnMouseLButtonUpEventHandler mouseLButtonUpHandler;

		/// <summary>
		/// The base constructor receives the class id without braces; it is the same value as
		/// ClsidAttribute, and the two have to be changed together.
		/// </summary>
		public AxHwpCtrl() : base("bd9c32de-3155-4691-8972-097d53b10052")
		{
			// Registering AboutBox here routes AxHost's about-box request into this class's
			// AboutBox, which then needs ocx to be non-null or it throws.
			SetAboutBoxDelegate(new System.Windows.Forms.AxHost.AboutBoxDelegate(AboutBox));
			// Until AttachInterfaces hands over the ActiveX (never where there is no COM), the stand-in is the control.
			ocx = HwpCtrl.HwpDocCtrl.Create(this, new AxHwpCtrlEventMulticaster(this));
		}

		/// <summary>
		/// DispId(1) binds this property to dispatch member 1 of the control; each DispId in this
		/// class has to match the interface member it forwards to, and the numbers are not
		/// contiguous. Hidden keeps the Windows Forms designer from writing the value into
		/// generated initialization code, so it is only touched at run time.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual object CellShape
		{
			get
			{
				// Every accessor and method repeats this guard. Because the constructor assigns
				// ocx, it can only fire if Create returned null; the exception carries the member
				// name and the access kind so the message names the failing call.
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CellShape", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				// The value is returned as the interface gives it, typed object, with no copy or
				// conversion on this side.
				return ocx.CellShape;
			}
			set
			{
				if (ocx == null)
				{
					// Setters report PropertySet as the access kind, so a failed write and a
					// failed read on the same property produce different messages.
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CellShape", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				// The assignment goes straight to ocx; any range or type checking of value is left
				// to the object behind the interface.
				ocx.CellShape = value;
			}
		}

		/// <summary>
		/// DispId(2) wrapper typed object; reads and writes pass through unchanged once the null
		/// guard passes.
		/// </summary>
		[System.Runtime.InteropServices.DispId(2)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual object CharShape
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CharShape", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.CharShape;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CharShape", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.CharShape = value;
			}
		}

		/// <summary>
		/// DispId(3) wrapper; the getter and the setter forward to ocx.HeadCtrl and keep the same
		/// guard pattern as CellShape.
		/// </summary>
		[System.Runtime.InteropServices.DispId(3)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual object HeadCtrl
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HeadCtrl", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.HeadCtrl;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HeadCtrl", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.HeadCtrl = value;
			}
		}

		/// <summary>
		/// Boolean property with a setter as well as a getter; the assignment is forwarded as is,
		/// so whether a write has any effect is up to ocx.
		/// </summary>
		[System.Runtime.InteropServices.DispId(4)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool IsEmpty
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsEmpty", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.IsEmpty;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsEmpty", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.IsEmpty = value;
			}
		}

		/// <summary>
		/// Typed short rather than bool, so callers receive the 16-bit value the interface returns
		/// and must compare it numerically; an int assigned here needs an explicit cast.
		/// </summary>
		[System.Runtime.InteropServices.DispId(5)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual short IsModified
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsModified", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.IsModified;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsModified", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.IsModified = value;
			}
		}

		/// <summary>
		/// DispId(6) object property forwarded to ocx.LastCtrl in both directions.
		/// </summary>
		[System.Runtime.InteropServices.DispId(6)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual object LastCtrl
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LastCtrl", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.LastCtrl;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LastCtrl", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.LastCtrl = value;
			}
		}

		/// <summary>
		/// Int property whose setter is forwarded too; nothing here keeps the written value
		/// consistent with the document.
		/// </summary>
		[System.Runtime.InteropServices.DispId(7)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int PageCount
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PageCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.PageCount;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PageCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.PageCount = value;
			}
		}

		/// <summary>
		/// DispId(8) object property; the getter returns ocx.ParaShape as the interface hands it
		/// over.
		/// </summary>
		[System.Runtime.InteropServices.DispId(8)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual object ParaShape
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParaShape", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.ParaShape;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParaShape", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.ParaShape = value;
			}
		}

		/// <summary>
		/// DispId(9) object property forwarded to ocx.ParentCtrl.
		/// </summary>
		[System.Runtime.InteropServices.DispId(9)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual object ParentCtrl
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParentCtrl", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.ParentCtrl;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParentCtrl", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.ParentCtrl = value;
			}
		}

		/// <summary>
		/// String property; a null or empty value is passed to ocx without any check here.
		/// </summary>
		[System.Runtime.InteropServices.DispId(10)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual string Path
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Path", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.Path;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Path", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.Path = value;
			}
		}

		/// <summary>
		/// DispId(11) object property forwarded both ways to ocx.ViewProperties.
		/// </summary>
		[System.Runtime.InteropServices.DispId(11)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual object ViewProperties
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ViewProperties", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.ViewProperties;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ViewProperties", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.ViewProperties = value;
			}
		}

		/// <summary>
		/// Int property forwarded to ocx.Version, including its setter.
		/// </summary>
		[System.Runtime.InteropServices.DispId(12)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int Version
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Version", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.Version;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Version", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.Version = value;
			}
		}

		/// <summary>
		/// DispId(13) int property forwarded to ocx.CurFieldState.
		/// </summary>
		[System.Runtime.InteropServices.DispId(13)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int CurFieldState
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CurFieldState", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.CurFieldState;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CurFieldState", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.CurFieldState = value;
			}
		}

		/// <summary>
		/// Boolean property forwarded to ocx.ReadOnlyMode; no state is cached in this class, so
		/// each read asks ocx again.
		/// </summary>
		[System.Runtime.InteropServices.DispId(14)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool ReadOnlyMode
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReadOnlyMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.ReadOnlyMode;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReadOnlyMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.ReadOnlyMode = value;
			}
		}

		/// <summary>
		/// Typed short like IsModified; assigning an int literal needs a cast to short.
		/// </summary>
		[System.Runtime.InteropServices.DispId(15)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual short SelectionMode
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectionMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.SelectionMode;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectionMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.SelectionMode = value;
			}
		}

		/// <summary>
		/// Exposed as CtlEditMode but bound to ocx.EditMode, so the interface member carries a
		/// different name; renaming either side alone breaks the link, and the exception messages
		/// use the CtlEditMode name.
		/// </summary>
		[System.Runtime.InteropServices.DispId(56)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int CtlEditMode
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlEditMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.EditMode;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlEditMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.EditMode = value;
			}
		}

		/// <summary>
		/// DispId(71) is the first of several higher ids after the jump from 15 and 56; the value
		/// goes through to ocx.AutoShowHideToolBar.
		/// </summary>
		[System.Runtime.InteropServices.DispId(71)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool AutoShowHideToolBar
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutoShowHideToolBar", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.AutoShowHideToolBar;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutoShowHideToolBar", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.AutoShowHideToolBar = value;
			}
		}

		/// <summary>
		/// Object property forwarded to ocx.EngineProperties in both directions.
		/// </summary>
		[System.Runtime.InteropServices.DispId(72)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual object EngineProperties
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EngineProperties", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.EngineProperties;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EngineProperties", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.EngineProperties = value;
			}
		}

		/// <summary>
		/// DispId(73) object property forwarded to ocx.ScrollPosInfo.
		/// </summary>
		[System.Runtime.InteropServices.DispId(73)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual object ScrollPosInfo
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ScrollPosInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.ScrollPosInfo;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ScrollPosInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.ScrollPosInfo = value;
			}
		}

		/// <summary>
		/// Int property forwarded to ocx.HyperlinkMode; the meaning of its values is not
		/// interpreted here.
		/// </summary>
		[System.Runtime.InteropServices.DispId(78)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int HyperlinkMode
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HyperlinkMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.HyperlinkMode;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HyperlinkMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.HyperlinkMode = value;
			}
		}

		/// <summary>
		/// Boolean property forwarded to ocx.IsPreviewMode, setter included.
		/// </summary>
		[System.Runtime.InteropServices.DispId(121)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool IsPreviewMode
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsPreviewMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.IsPreviewMode;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsPreviewMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.IsPreviewMode = value;
			}
		}

		/// <summary>
		/// DispId(122) object property forwarded to ocx.XHwpDocuments.
		/// </summary>
		[System.Runtime.InteropServices.DispId(122)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual object XHwpDocuments
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("XHwpDocuments", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.XHwpDocuments;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("XHwpDocuments", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.XHwpDocuments = value;
			}
		}

		/// <summary>
		/// Object property forwarded to ocx.CurSelectedCtrl; whatever the getter returns is handed
		/// to the caller unchanged.
		/// </summary>
		[System.Runtime.InteropServices.DispId(123)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual object CurSelectedCtrl
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CurSelectedCtrl", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.CurSelectedCtrl;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CurSelectedCtrl", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.CurSelectedCtrl = value;
			}
		}

		/// <summary>
		/// Boolean property forwarded to ocx.IsPrivateInfoProtected; this class keeps no copy of
		/// the flag.
		/// </summary>
		[System.Runtime.InteropServices.DispId(124)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool IsPrivateInfoProtected
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsPrivateInfoProtected", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.IsPrivateInfoProtected;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsPrivateInfoProtected", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.IsPrivateInfoProtected = value;
			}
		}

		/// <summary>
		/// Typed short, like IsModified and SelectionMode, and forwarded to ocx.IsTrackChange.
		/// </summary>
		[System.Runtime.InteropServices.DispId(125)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual short IsTrackChange
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsTrackChange", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.IsTrackChange;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsTrackChange", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.IsTrackChange = value;
			}
		}

		/// <summary>
		/// Boolean property forwarded to ocx.IsTrackChangePassword in both directions.
		/// </summary>
		[System.Runtime.InteropServices.DispId(126)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool IsTrackChangePassword
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsTrackChangePassword", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.IsTrackChangePassword;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsTrackChangePassword", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.IsTrackChangePassword = value;
			}
		}

		/// <summary>
		/// DispId(127) is the highest id here; the int goes through to ocx.CurMetatagState.
		/// </summary>
		[System.Runtime.InteropServices.DispId(127)]
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int CurMetatagState
		{
			get
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CurMetatagState", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.CurMetatagState;
			}
			set
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CurMetatagState", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.CurMetatagState = value;
			}
		}

		/// <summary>
		/// Custom accessors replace the default field-like event so that subscribing and
		/// unsubscribing can run from several threads at once without losing a handler.
		/// </summary>
		public event _DHwpCtrlEvents_NotifyMessageEventHandler NotifyMessage
		{
			add
			{
				// handler is the snapshot the new list is built from, and it is also the value
				// CompareExchange expects to find.
				_DHwpCtrlEvents_NotifyMessageEventHandler handler;
				// The first read outside the loop; each later pass reuses the value
				// CompareExchange returned, so the field is read only once per attempt.
				_DHwpCtrlEvents_NotifyMessageEventHandler handler2 = notifyMessageHandler;
				do
				{
					handler = handler2;
					// Delegate.Combine with a null snapshot returns value itself, so the first
					// subscriber becomes the whole list; adding the same handler twice makes it
					// run twice.
					_DHwpCtrlEvents_NotifyMessageEventHandler value2 = (_DHwpCtrlEvents_NotifyMessageEventHandler)System.Delegate.Combine(handler, value);
					// The field is overwritten only if it still holds handler; the return value is
					// its previous content. Example: the field holds A, this thread builds A+X,
					// another thread stores A+Y first; CompareExchange returns A+Y, which differs
					// from A, so the loop combines A+Y with X and tries again.
					handler2 = System.Threading.Interlocked.CompareExchange(ref notifyMessageHandler, value2, handler);
				}
				while ((object)handler2 != handler);
			}
			// Removal uses the same retry loop, so a concurrent add and remove cannot overwrite
			// each other.
			remove
			{
				_DHwpCtrlEvents_NotifyMessageEventHandler handler;
				_DHwpCtrlEvents_NotifyMessageEventHandler handler2 = notifyMessageHandler;
				do
				{
					handler = handler2;
					// Delegate.Remove takes out the last occurrence of value; removing a handler
					// that is not subscribed returns the list unchanged, and removing the only one
					// returns null, which makes the Raise method skip the call.
					_DHwpCtrlEvents_NotifyMessageEventHandler value2 = (_DHwpCtrlEvents_NotifyMessageEventHandler)System.Delegate.Remove(handler, value);
					// The loop ends once the field held exactly the snapshot at the moment of the
					// swap; otherwise it retries with the newer list.
					handler2 = System.Threading.Interlocked.CompareExchange(ref notifyMessageHandler, value2, handler);
				}
				while ((object)handler2 != handler);
			}
		}

		/// <summary>
		/// Same lock-free add and remove as NotifyMessage, applied to mouseLButtonDownHandler.
		/// </summary>
		public event _DHwpCtrlEvents_OnMouseLButtonDownEventHandler OnMouseLButtonDown
		{
			add
			{
				_DHwpCtrlEvents_OnMouseLButtonDownEventHandler handler;
				_DHwpCtrlEvents_OnMouseLButtonDownEventHandler handler2 = mouseLButtonDownHandler;
				do
				{
					handler = handler2;
					// Combine never alters the existing delegate; it builds a new list that only
					// becomes visible when the exchange succeeds.
					_DHwpCtrlEvents_OnMouseLButtonDownEventHandler value2 = (_DHwpCtrlEvents_OnMouseLButtonDownEventHandler)System.Delegate.Combine(handler, value);
					handler2 = System.Threading.Interlocked.CompareExchange(ref mouseLButtonDownHandler, value2, handler);
				}
				while ((object)handler2 != handler);
			}
			remove
			{
				_DHwpCtrlEvents_OnMouseLButtonDownEventHandler handler;
				_DHwpCtrlEvents_OnMouseLButtonDownEventHandler handler2 = mouseLButtonDownHandler;
				do
				{
					handler = handler2;
					// If value is null, Remove returns the snapshot itself and the exchange stores
					// the list it already had.
					_DHwpCtrlEvents_OnMouseLButtonDownEventHandler value2 = (_DHwpCtrlEvents_OnMouseLButtonDownEventHandler)System.Delegate.Remove(handler, value);
					handler2 = System.Threading.Interlocked.CompareExchange(ref mouseLButtonDownHandler, value2, handler);
				}
				while ((object)handler2 != handler);
			}
		}

		/// <summary>
		/// Same pattern on scrollHandler; the retry loop runs at most once more per concurrent
		/// change it meets.
		/// </summary>
		public event _DHwpCtrlEvents_OnScrollEventHandler OnScroll
		{
			add
			{
				_DHwpCtrlEvents_OnScrollEventHandler handler;
				_DHwpCtrlEvents_OnScrollEventHandler handler2 = scrollHandler;
				do
				{
					handler = handler2;
					_DHwpCtrlEvents_OnScrollEventHandler value2 = (_DHwpCtrlEvents_OnScrollEventHandler)System.Delegate.Combine(handler, value);
					// A failed exchange leaves the field as the other thread left it, so no
					// subscriber is lost.
					handler2 = System.Threading.Interlocked.CompareExchange(ref scrollHandler, value2, handler);
				}
				while ((object)handler2 != handler);
			}
			remove
			{
				_DHwpCtrlEvents_OnScrollEventHandler handler;
				_DHwpCtrlEvents_OnScrollEventHandler handler2 = scrollHandler;
				do
				{
					handler = handler2;
					_DHwpCtrlEvents_OnScrollEventHandler value2 = (_DHwpCtrlEvents_OnScrollEventHandler)System.Delegate.Remove(handler, value);
					handler2 = System.Threading.Interlocked.CompareExchange(ref scrollHandler, value2, handler);
				}
				while ((object)handler2 != handler);
			}
		}

		/// <summary>
		/// Same pattern on mouseLButtonUpHandler, the last of the four events.
		/// </summary>
		public event _DHwpCtrlEvents_OnMouseLButtonUpEventHandler OnMouseLButtonUp
		{
			add
			{
				_DHwpCtrlEvents_OnMouseLButtonUpEventHandler handler;
				_DHwpCtrlEvents_OnMouseLButtonUpEventHandler handler2 = mouseLButtonUpHandler;
				do
				{
					handler = handler2;
					_DHwpCtrlEvents_OnMouseLButtonUpEventHandler value2 = (_DHwpCtrlEvents_OnMouseLButtonUpEventHandler)System.Delegate.Combine(handler, value);
					handler2 = System.Threading.Interlocked.CompareExchange(ref mouseLButtonUpHandler, value2, handler);
				}
				while ((object)handler2 != handler);
			}
			remove
			{
				_DHwpCtrlEvents_OnMouseLButtonUpEventHandler handler;
				_DHwpCtrlEvents_OnMouseLButtonUpEventHandler handler2 = mouseLButtonUpHandler;
				do
				{
					handler = handler2;
					_DHwpCtrlEvents_OnMouseLButtonUpEventHandler value2 = (_DHwpCtrlEvents_OnMouseLButtonUpEventHandler)System.Delegate.Remove(handler, value);
					// Ends the remove loop the same way as the other events, by comparing the
					// returned field value with the snapshot.
					handler2 = System.Threading.Interlocked.CompareExchange(ref mouseLButtonUpHandler, value2, handler);
				}
				while ((object)handler2 != handler);
			}
		}

		/// <summary>
		/// Forwards both strings straight to the interface; no optional arguments are involved, so
		/// no reflection is needed.
		/// </summary>
		public virtual void PutMetatagNameText(string tag, string text)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PutMetatagNameText", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.PutMetatagNameText(tag, text);
		}

		/// <summary>
		/// Short overload for GetMetatagList that leaves out number and option.
		/// </summary>
		public virtual string GetMetatagList()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetMetatagList", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// One slot per interface parameter; Missing.Value marks an argument as not supplied,
			// so the optional parameter's default or COM's omitted-argument marker is used. The
			// array length must equal the parameter count, otherwise reflection throws
			// TargetParameterCountException.
			object[] array = new object[2]
			{
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value
			};
			// The interface method is found by name and called through reflection, because C# has
			// no way to pass Missing.Value in a direct call. An exception raised inside the call
			// arrives wrapped in TargetInvocationException, and the object result is cast to
			// string.
			return (string)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("GetMetatagList").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call with both arguments given; a null argument is passed as null, which is not
		/// the same as the Missing.Value the short overload sends.
		/// </summary>
		public virtual string GetMetatagList(object number, object option)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetMetatagList", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetMetatagList(number, option);
		}

		/// <summary>
		/// Forwards the tag with the remove and add ints and returns the interface's int result
		/// unchanged.
		/// </summary>
		public virtual int ModifyMetatagProperties(string tag, int remove, int add)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ModifyMetatagProperties", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.ModifyMetatagProperties(tag, remove, add);
		}

		/// <summary>
		/// Unlike the other short overloads, this one does not use Missing.Value.
		/// </summary>
		public virtual bool GetCtrlToPicture(string path)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetCtrlToPicture", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// The two omitted arguments are sent as boxed int zeros, so GetCtrlToPicture(p)
			// behaves exactly like GetCtrlToPicture(p, 0, 0).
			object[] array = new object[3]
			{
				path,
				0,
				0
			};
			// The boxed result is unboxed to bool; a result of another type would make the cast
			// throw.
			return (bool)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("GetCtrlToPicture").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call used when the caller picks format and fullsave.
		/// </summary>
		public virtual bool GetCtrlToPicture(string path, int format, int fullsave)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetCtrlToPicture", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetCtrlToPicture(path, format, fullsave);
		}

		/// <summary>
		/// Short overload that omits reverse.
		/// </summary>
		public virtual int ConvertPUAHangulToUnicode()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConvertPUAHangulToUnicode", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// A single Missing.Value fills the only parameter.
			object[] array = new object[1]
			{
				System.Reflection.Missing.Value
			};
			// The object result is unboxed to int, so it must come back as a boxed int.
			return (int)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("ConvertPUAHangulToUnicode").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call; reverse is an object, so the caller can pass any value the interface
		/// accepts.
		/// </summary>
		public virtual int ConvertPUAHangulToUnicode(object reverse)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConvertPUAHangulToUnicode", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.ConvertPUAHangulToUnicode(reverse);
		}

		/// <summary>
		/// Also reached through the delegate registered in the constructor; it forwards to
		/// ocx.AboutBox once the guard passes.
		/// </summary>
		public virtual void AboutBox()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AboutBox", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.AboutBox();
		}

		/// <summary>
		/// text is passed by reference, so the caller's string variable can be overwritten by the
		/// call; the int return comes straight from the interface.
		/// </summary>
		public virtual int GetText(ref string text)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetText", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetText(ref text);
		}

		/// <summary>
		/// Void forwarder with no arguments.
		/// </summary>
		public virtual void ReleaseScan()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReleaseScan", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.ReleaseScan();
		}

		public virtual void LockCommand(string actionID, int @lock)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LockCommand", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.LockCommand(actionID, @lock);
		}

		/// <summary>
		/// Returns the interface's bool for the given actionID.
		/// </summary>
		public virtual bool IsCommandLock(string actionID)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsCommandLock", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.IsCommandLock(actionID);
		}

		/// <summary>
		/// szfilterlist is filled through ref; flags is passed as the object the caller supplies.
		/// </summary>
		public virtual bool GetFilterList(ref string szfilterlist, object flags)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFilterList", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetFilterList(ref szfilterlist, flags);
		}

		/// <summary>
		/// All three ints are ref parameters, so the position is returned through them rather than
		/// as a return value.
		/// </summary>
		public virtual void GetPos(ref int list, ref int para, ref int pos)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPos", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.GetPos(ref list, ref para, ref pos);
		}

		/// <summary>
		/// Takes the same three ints by value and returns the interface's bool.
		/// </summary>
		public virtual bool SetPos(int list, int para, int pos)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetPos", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.SetPos(list, para, pos);
		}

		/// <summary>
		/// Eight ref parameters receive the values at once, so callers must provide variables for
		/// all of them even when they need only one.
		/// </summary>
		public virtual bool KeyIndicator(ref int seccnt, ref int secno, ref int prnpageno, ref int colno, ref int line, ref int pos, ref short over, ref string ctrlname)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("KeyIndicator", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.KeyIndicator(ref seccnt, ref secno, ref prnpageno, ref colno, ref line, ref pos, ref over, ref ctrlname);
		}

		/// <summary>
		/// actid and bWithKey go in by value; the three int flags and szText come back through ref.
		/// </summary>
		public virtual bool GetActionCmdUIStatus(string actid, int bWithKey, ref int bEnabled, ref int bChecked, ref int bRadio, ref string szText)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetActionCmdUIStatus", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetActionCmdUIStatus(actid, bWithKey, ref bEnabled, ref bChecked, ref bRadio, ref szText);
		}

		/// <summary>
		/// Forwards the field name with the remove and add ints, like ModifyMetatagProperties.
		/// </summary>
		public virtual int ModifyFieldProperties(string field, int remove, int add)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ModifyFieldProperties", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.ModifyFieldProperties(field, remove, add);
		}

		/// <summary>
		/// Returns the interface's object as is.
		/// </summary>
		public virtual object GetPosBySet()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPosBySet", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetPosBySet();
		}

		/// <summary>
		/// Forwards pos to the interface as given.
		/// </summary>
		public virtual bool SetPosBySet(object pos)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetPosBySet", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.SetPosBySet(pos);
		}

		/// <summary>
		/// text is an object passed by value; any result other than the int return has to come back
		/// through that object itself.
		/// </summary>
		public virtual int GetTextBySet(object text)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetTextBySet", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetTextBySet(text);
		}

		/// <summary>
		/// Short overload that keeps only bordertype and path.
		/// </summary>
		public virtual bool InsertBackgroundPicture(string bordertype, string path)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InsertBackgroundPicture", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Eight slots, matching the eight parameters of the long overload; the last six are
			// Missing.Value.
			object[] array = new object[8]
			{
				bordertype,
				path,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value
			};
			// Called by name through reflection and unboxed to bool, like the other short
			// overloads.
			return (bool)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("InsertBackgroundPicture").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call with all eight arguments; null objects are sent as null, not as omitted.
		/// </summary>
		public virtual bool InsertBackgroundPicture(string bordertype, string path, object embedded, object filloption, object watermark, object effect, object brightness, object contrast)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InsertBackgroundPicture", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.InsertBackgroundPicture(bordertype, path, embedded, filloption, watermark, effect, brightness, contrast);
		}

		/// <summary>
		/// Forwards the int option and returns the interface's int.
		/// </summary>
		public virtual int SetFieldViewOption(int option)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetFieldViewOption", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.SetFieldViewOption(option);
		}

		/// <summary>
		/// Returns whatever object the interface produces for the given format and option strings.
		/// </summary>
		public virtual object GetTextFile(string format, string option)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetTextFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetTextFile(format, option);
		}

		/// <summary>
		/// data is an object, so the caller chooses its runtime type; format and option are
		/// strings.
		/// </summary>
		public virtual int SetTextFile(object data, string format, string option)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetTextFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.SetTextFile(data, format, option);
		}

		/// <summary>
		/// Forwards both ints and returns the interface's object.
		/// </summary>
		public virtual object GetMousePos(int xrelto, int yrelto)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetMousePos", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetMousePos(xrelto, yrelto);
		}

		/// <summary>
		/// show is an int, not a bool, matching the interface signature.
		/// </summary>
		public virtual bool ShowStatusBar(int show)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShowStatusBar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.ShowStatusBar(show);
		}

		/// <summary>
		/// Forwards the file name and returns the object unchanged.
		/// </summary>
		public virtual object GetFileInfo(string fileName)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFileInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetFileInfo(fileName);
		}

		/// <summary>
		/// Returns the interface's string for the given file name.
		/// </summary>
		public virtual string SaveState(string fileName)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveState", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.SaveState(fileName);
		}

		/// <summary>
		/// Returns the interface's bool for the given file name.
		/// </summary>
		public virtual bool LoadState(string fileName)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadState", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.LoadState(fileName);
		}

		/// <summary>
		/// Forwards both action ids as strings in the order given.
		/// </summary>
		public virtual bool ReplaceAction(string oldActionID, string newActionID)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReplaceAction", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.ReplaceAction(oldActionID, newActionID);
		}

		/// <summary>
		/// No arguments; returns the object from the interface.
		/// </summary>
		public virtual object GetMessageSet()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetMessageSet", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetMessageSet();
		}

		/// <summary>
		/// Forwards nType and returns the object unchanged.
		/// </summary>
		public virtual object GetViewStatus(int nType)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetViewStatus", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetViewStatus(nType);
		}

		/// <summary>
		/// moduleData is passed as the object the caller supplies.
		/// </summary>
		public virtual bool RegisterModule(string moduleType, object moduleData)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RegisterModule", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.RegisterModule(moduleType, moduleData);
		}

		/// <summary>
		/// Short overload that keeps only field.
		/// </summary>
		public virtual bool MoveToFieldEx(string field)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MoveToFieldEx", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Four slots: field, then Missing.Value for text, start and select.
			object[] array = new object[4]
			{
				field,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value
			};
			// Unboxes the reflection result to bool.
			return (bool)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("MoveToFieldEx").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call with all four arguments.
		/// </summary>
		public virtual bool MoveToFieldEx(string field, object text, object start, object select)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MoveToFieldEx", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.MoveToFieldEx(field, text, start, select);
		}

		/// <summary>
		/// Forwards the file name and the int interval as given; no unit conversion happens here.
		/// </summary>
		public virtual bool SetAutoSave(string fileName, int saveinterval)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetAutoSave", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.SetAutoSave(fileName, saveinterval);
		}

		/// <summary>
		/// Forwards both names and returns the attribute as an object.
		/// </summary>
		public virtual object GetFormObjectAttr(string formname, string attrname)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFormObjectAttr", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetFormObjectAttr(formname, attrname);
		}

		/// <summary>
		/// value is an object and reaches the interface unchanged.
		/// </summary>
		public virtual bool SetFormObjectAttr(string formname, string attrname, object value)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetFormObjectAttr", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.SetFormObjectAttr(formname, attrname, value);
		}

		/// <summary>
		/// Forwards the int mode and returns the interface's bool.
		/// </summary>
		public virtual bool PreviewCommand(int previewmode)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PreviewCommand", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.PreviewCommand(previewmode);
		}

		/// <summary>
		/// Six ref ints receive the start and end of the selection; the bool return comes from the
		/// interface.
		/// </summary>
		public virtual bool GetSelectedPos(ref int slist, ref int spara, ref int spos, ref int elist, ref int epara, ref int epos)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetSelectedPos", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetSelectedPos(ref slist, ref spara, ref spos, ref elist, ref epara, ref epos);
		}

		/// <summary>
		/// Both arguments are objects passed by value; they are not reassigned here.
		/// </summary>
		public virtual bool GetSelectedPosBySet(object sset, object eset)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetSelectedPosBySet", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetSelectedPosBySet(sset, eset);
		}

		/// <summary>
		/// Returns the interface's int for the given type.
		/// </summary>
		public virtual int GetTableCellAddr(int type)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetTableCellAddr", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetTableCellAddr(type);
		}

		/// <summary>
		/// Short overload that leaves out writer and description.
		/// </summary>
		public virtual bool VersionSave(string filepath, int overwirte, int infolock)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("VersionSave", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Five slots: the three given values, with the two ints boxed, then Missing.Value for
			// the two omitted parameters.
			object[] array = new object[5]
			{
				filepath,
				overwirte,
				infolock,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value
			};
			// Unboxes the reflection result to bool.
			return (bool)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("VersionSave").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call; the parameter keeps its spelling overwirte, matching the call below.
		/// </summary>
		public virtual bool VersionSave(string filepath, int overwirte, int infolock, object writer, object description)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("VersionSave", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.VersionSave(filepath, overwirte, infolock, writer, description);
		}

		/// <summary>
		/// Forwards index and returns the interface's bool.
		/// </summary>
		public virtual bool VersionDelete(int index)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("VersionDelete", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.VersionDelete(index);
		}

		/// <summary>
		/// Short overload that omits filepath.
		/// </summary>
		public virtual object MakeVersionDiffAll()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MakeVersionDiffAll", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// One Missing.Value for the single optional parameter.
			object[] array = new object[1]
			{
				System.Reflection.Missing.Value
			};
			// The object result is returned without a cast, so a null result reaches the caller as
			// null.
			return typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("MakeVersionDiffAll").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call; filepath is an object, so the caller may pass something other than a
		/// string.
		/// </summary>
		public virtual object MakeVersionDiffAll(object filepath)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MakeVersionDiffAll", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.MakeVersionDiffAll(filepath);
		}

		/// <summary>
		/// Returns the object for the given index unchanged.
		/// </summary>
		public virtual object GetVersionInfo(int index)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetVersionInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetVersionInfo(index);
		}

		/// <summary>
		/// No arguments; returns the interface's int.
		/// </summary>
		public virtual int GetVersionHistoryCount()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetVersionHistoryCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetVersionHistoryCount();
		}

		/// <summary>
		/// Returns the string produced for filepath.
		/// </summary>
		public virtual string GetScriptSource(string filepath)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetScriptSource", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetScriptSource(filepath);
		}

		/// <summary>
		/// Forwards the function name and the two type ints in order.
		/// </summary>
		public virtual bool RunScriptMacro(string functionName, int uMacroType, int uScriptType)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RunScriptMacro", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.RunScriptMacro(functionName, uMacroType, uScriptType);
		}

		/// <summary>
		/// Forwards three strings and the int menu type.
		/// </summary>
		public virtual bool InsertMenu(string menuidx, string menustr, string actionstr, int menutype)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InsertMenu", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.InsertMenu(menuidx, menustr, actionstr, menutype);
		}

		/// <summary>
		/// Forwards the menu index string and type int.
		/// </summary>
		public virtual bool RemoveMenu(string menuidx, int menutype)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RemoveMenu", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.RemoveMenu(menuidx, menutype);
		}

		/// <summary>
		/// Short overload that omits option.
		/// </summary>
		public virtual string GetPageText(int pgno)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPageText", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Two slots: the boxed page number, then Missing.Value.
			object[] array = new object[2]
			{
				pgno,
				System.Reflection.Missing.Value
			};
			// Casts the reflection result to string.
			return (string)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("GetPageText").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call with option supplied.
		/// </summary>
		public virtual string GetPageText(int pgno, object option)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPageText", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetPageText(pgno, option);
		}

		/// <summary>
		/// Short overload that leaves out width and height.
		/// </summary>
		public virtual bool SetBarCodeImage(string lpImagePath, int pgno, int index, int x, int y)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetBarCodeImage", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Seven slots: the path, four boxed ints, then Missing.Value twice.
			object[] array = new object[7]
			{
				lpImagePath,
				pgno,
				index,
				x,
				y,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value
			};
			// Unboxes the result to bool.
			return (bool)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("SetBarCodeImage").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call; width and height are objects, unlike the int position arguments.
		/// </summary>
		public virtual bool SetBarCodeImage(string lpImagePath, int pgno, int index, int x, int y, object width, object height)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetBarCodeImage", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.SetBarCodeImage(lpImagePath, pgno, index, x, y, width, height);
		}

		/// <summary>
		/// No arguments; returns the interface's int.
		/// </summary>
		public virtual int GetMessageBoxMode()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetMessageBoxMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetMessageBoxMode();
		}

		/// <summary>
		/// Forwards mode and returns the int the interface gives back.
		/// </summary>
		public virtual int SetMessageBoxMode(int mode)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetMessageBoxMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.SetMessageBoxMode(mode);
		}

		/// <summary>
		/// styleset is passed as given.
		/// </summary>
		public virtual bool ExportStyle(object styleset)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ExportStyle", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.ExportStyle(styleset);
		}

		/// <summary>
		/// styleset is passed as given, as in ExportStyle.
		/// </summary>
		public virtual bool ImportStyle(object styleset)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImportStyle", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.ImportStyle(styleset);
		}

		/// <summary>
		/// Returns the string the interface gives for binid.
		/// </summary>
		public virtual string GetBinDataPath(int binid)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetBinDataPath", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetBinDataPath(binid);
		}

		/// <summary>
		/// Forwards four paths and the int flag in the order given.
		/// </summary>
		public virtual int MakeDocumentDiff(string srcFilePath, string tgtFilePath, string srcResultFilePath, string tgtResultFilePath, int viewWithMemo)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MakeDocumentDiff", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.MakeDocumentDiff(srcFilePath, tgtFilePath, srcResultFilePath, tgtResultFilePath, viewWithMemo);
		}

		/// <summary>
		/// Forwards three paths and the int flag.
		/// </summary>
		public virtual int MakeDocumentMergeDiff(string srcFilePath, string tgtFilePath, string mergeResultFilePath, int viewWithMemo)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MakeDocumentMergeDiff", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.MakeDocumentMergeDiff(srcFilePath, tgtFilePath, mergeResultFilePath, viewWithMemo);
		}

		/// <summary>
		/// No arguments; returns the interface's bool.
		/// </summary>
		public virtual bool IsSpellCheckCompleted()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsSpellCheckCompleted", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.IsSpellCheckCompleted();
		}

		/// <summary>
		/// No arguments; returns the string unchanged.
		/// </summary>
		public virtual string GetHeadingString()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetHeadingString", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetHeadingString();
		}

		/// <summary>
		/// Returns the object for contextID.
		/// </summary>
		public virtual object GetContextMenu(string contextID)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetContextMenu", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetContextMenu(contextID);
		}

		/// <summary>
		/// The password string goes straight to the interface; this class keeps no copy.
		/// </summary>
		public virtual int SetPrivateInfoPassword(string password)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetPrivateInfoPassword", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.SetPrivateInfoPassword(password);
		}

		/// <summary>
		/// Forwards the type int and the pattern string.
		/// </summary>
		public virtual int RegisterPrivateInfoPattern(int privateType, string privatePattern)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RegisterPrivateInfoPattern", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.RegisterPrivateInfoPattern(privateType, privatePattern);
		}

		/// <summary>
		/// Short overload that omits privateString.
		/// </summary>
		public virtual int FindPrivateInfo(int privateType)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FindPrivateInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Two slots: the boxed type, then Missing.Value.
			object[] array = new object[2]
			{
				privateType,
				System.Reflection.Missing.Value
			};
			// Unboxes the reflection result to int.
			return (int)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("FindPrivateInfo").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call with privateString supplied.
		/// </summary>
		public virtual int FindPrivateInfo(int privateType, object privateString)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FindPrivateInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.FindPrivateInfo(privateType, privateString);
		}

		/// <summary>
		/// Short overload that omits privatePatternType; the parameter name potectingChar is
		/// spelled as declared.
		/// </summary>
		public virtual int ProtectPrivateInfo(string potectingChar)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ProtectPrivateInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Two slots: the string, then Missing.Value.
			object[] array = new object[2]
			{
				potectingChar,
				System.Reflection.Missing.Value
			};
			// Unboxes the reflection result to int.
			return (int)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("ProtectPrivateInfo").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call with privatePatternType supplied.
		/// </summary>
		public virtual int ProtectPrivateInfo(string potectingChar, object privatePatternType)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ProtectPrivateInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.ProtectPrivateInfo(potectingChar, privatePatternType);
		}

		/// <summary>
		/// ctrl is passed as the object the caller holds; relTo is an int.
		/// </summary>
		public virtual int GetCtrlHorizontalOffset(object ctrl, int relTo)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetCtrlHorizontalOffset", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetCtrlHorizontalOffset(ctrl, relTo);
		}

		/// <summary>
		/// Same arguments as GetCtrlHorizontalOffset, forwarded to the vertical member.
		/// </summary>
		public virtual int GetCtrlVerticalOffset(object ctrl, int relTo)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetCtrlVerticalOffset", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetCtrlVerticalOffset(ctrl, relTo);
		}

		/// <summary>
		/// Three ints go in by value and four results come back through ref, including a bool.
		/// </summary>
		public virtual bool SolarToLunar(int sYear, int sMonth, int sDay, ref int lYear, ref int lMonth, ref int lDay, ref bool lLeap)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SolarToLunar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.SolarToLunar(sYear, sMonth, sDay, ref lYear, ref lMonth, ref lDay, ref lLeap);
		}

		/// <summary>
		/// Returns an object instead of filling ref parameters.
		/// </summary>
		public virtual object SolarToLunarBySet(int sYear, int sMonth, int sDay)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SolarToLunarBySet", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.SolarToLunarBySet(sYear, sMonth, sDay);
		}

		/// <summary>
		/// lLeap is an int here, while SolarToLunar returns it through a ref bool.
		/// </summary>
		public virtual bool LunarToSolar(int lYear, int lMonth, int lDay, int lLeap, ref int sYear, ref int sMonth, ref int sDay)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LunarToSolar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.LunarToSolar(lYear, lMonth, lDay, lLeap, ref sYear, ref sMonth, ref sDay);
		}

		/// <summary>
		/// Returns an object for the four int inputs.
		/// </summary>
		public virtual object LunarToSolarBySet(int lYear, int lMonth, int lDay, int lLeap)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LunarToSolarBySet", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.LunarToSolarBySet(lYear, lMonth, lDay, lLeap);
		}

		/// <summary>
		/// bShow is an int, not a bool.
		/// </summary>
		public virtual void ShowVerticalScroll(int bShow)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShowVerticalScroll", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.ShowVerticalScroll(bShow);
		}

		/// <summary>
		/// Same int convention as ShowVerticalScroll.
		/// </summary>
		public virtual void ShowHorizontalScroll(int bShow)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShowHorizontalScroll", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.ShowHorizontalScroll(bShow);
		}

		/// <summary>
		/// Forwards the int to ocx.ShowCaret.
		/// </summary>
		public virtual void ShowCaret(int bShow)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShowCaret", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.ShowCaret(bShow);
		}

		/// <summary>
		/// Forwards the int to ocx.ShowPageTooltip.
		/// </summary>
		public virtual void ShowPageTooltip(int bShow)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShowPageTooltip", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.ShowPageTooltip(bShow);
		}

		/// <summary>
		/// Short overload that keeps only path.
		/// </summary>
		public virtual bool CreatePageImageEx(string path)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CreatePageImageEx", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Six slots, path and five Missing.Value entries, one more than CreatePageImage
			// because of options.
			object[] array = new object[6]
			{
				path,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value
			};
			// Unboxes the result to bool.
			return (bool)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("CreatePageImageEx").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call with all six arguments.
		/// </summary>
		public virtual bool CreatePageImageEx(string path, object pgno, object resolution, object depth, object format, object options)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CreatePageImageEx", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.CreatePageImageEx(path, pgno, resolution, depth, format, options);
		}

		/// <summary>
		/// Forwards data as the object given.
		/// </summary>
		public virtual void SetUserCodeMapFile(object data)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetUserCodeMapFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetUserCodeMapFile(data);
		}

		/// <summary>
		/// Returns the interface's object unchanged.
		/// </summary>
		public virtual object GetUserCodeMapFile()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetUserCodeMapFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetUserCodeMapFile();
		}

		/// <summary>
		/// Returns the string for ctrl.
		/// </summary>
		public virtual string GetMemoString(object ctrl)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetMemoString", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetMemoString(ctrl);
		}

		/// <summary>
		/// Short overload that omits langid.
		/// </summary>
		public virtual string GetFontList()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFontList", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// One Missing.Value for langid.
			object[] array = new object[1]
			{
				System.Reflection.Missing.Value
			};
			// Casts the result to string.
			return (string)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("GetFontList").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call; langid is an object here, while ReplaceFont takes it as an int.
		/// </summary>
		public virtual string GetFontList(object langid)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFontList", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetFontList(langid);
		}

		/// <summary>
		/// Forwards five arguments in order and returns the bool.
		/// </summary>
		public virtual bool ReplaceFont(int langid, string desFontName, int desFontType, string newFontName, int newFontType)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReplaceFont", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.ReplaceFont(langid, desFontName, desFontType, newFontName, newFontType);
		}

		/// <summary>
		/// No arguments; returns the bool.
		/// </summary>
		public virtual bool ScanFont()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ScanFont", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.ScanFont();
		}

		/// <summary>
		/// No arguments; whether focus moves is left to ocx.
		/// </summary>
		public virtual bool SetViewFocus()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetViewFocus", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.SetViewFocus();
		}

		/// <summary>
		/// Forwards both language strings in order.
		/// </summary>
		public virtual bool FileTranslate(string curLang, string transLang)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FileTranslate", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.FileTranslate(curLang, transLang);
		}

		/// <summary>
		/// Returns the string for curLang.
		/// </summary>
		public virtual string GetTranslateLangList(string curLang)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetTranslateLangList", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetTranslateLangList(curLang);
		}

		/// <summary>
		/// Returns the bool for tag.
		/// </summary>
		public virtual bool SetCurMetatagName(string tag)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetCurMetatagName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.SetCurMetatagName(tag);
		}

		/// <summary>
		/// No arguments; returns the string.
		/// </summary>
		public virtual string GetCurMetatagName()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetCurMetatagName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetCurMetatagName();
		}

		/// <summary>
		/// Void forwarder taking the old name first and the new name second.
		/// </summary>
		public virtual void RenameMetatag(string oldtag, string newtag)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RenameMetatag", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.RenameMetatag(oldtag, newtag);
		}

		/// <summary>
		/// Returns the bool for tag.
		/// </summary>
		public virtual bool MetatagExist(string tag)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MetatagExist", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.MetatagExist(tag);
		}

		/// <summary>
		/// Short overload that keeps only tag.
		/// </summary>
		public virtual bool MoveToMetatag(string tag)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MoveToMetatag", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Four slots: tag, then Missing.Value for text, start and select, the same shape as
			// MoveToFieldEx.
			object[] array = new object[4]
			{
				tag,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value
			};
			// Unboxes the result to bool.
			return (bool)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("MoveToMetatag").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call with all four arguments.
		/// </summary>
		public virtual bool MoveToMetatag(string tag, object text, object start, object select)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MoveToMetatag", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.MoveToMetatag(tag, text, start, select);
		}

		/// <summary>
		/// Returns the string for tag.
		/// </summary>
		public virtual string GetMetatagNameText(string tag)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetMetatagNameText", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetMetatagNameText(tag);
		}

		/// <summary>
		/// Short overload that omits option.
		/// </summary>
		public virtual void Clear()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Clear", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// One Missing.Value for option.
			object[] array = new object[1]
			{
				System.Reflection.Missing.Value
			};
			// The interface member returns void, so the Invoke result is discarded.
			typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("Clear").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call with option supplied.
		/// </summary>
		public virtual void Clear(object option)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Clear", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.Clear(option);
		}

		/// <summary>
		/// Returns the object for actid unchanged.
		/// </summary>
		public virtual object CreateAction(string actid)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CreateAction", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.CreateAction(actid);
		}

		/// <summary>
		/// Short overload that keeps only path.
		/// </summary>
		public virtual bool CreatePageImage(string path)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CreatePageImage", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Five slots: path and four Missing.Value entries.
			object[] array = new object[5]
			{
				path,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value
			};
			// Unboxes the result to bool.
			return (bool)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("CreatePageImage").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call with all five arguments.
		/// </summary>
		public virtual bool CreatePageImage(string path, object pgno, object resolution, object depth, object format)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CreatePageImage", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.CreatePageImage(path, pgno, resolution, depth, format);
		}

		/// <summary>
		/// Returns the object for setid unchanged.
		/// </summary>
		public virtual object CreateSet(string setid)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CreateSet", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.CreateSet(setid);
		}

		/// <summary>
		/// Returns the bool for field.
		/// </summary>
		public virtual bool FieldExist(string field)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FieldExist", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.FieldExist(field);
		}

		/// <summary>
		/// Short overload that omits number and option, like GetMetatagList.
		/// </summary>
		public virtual string GetFieldList()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFieldList", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Two Missing.Value slots.
			object[] array = new object[2]
			{
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value
			};
			// Casts the result to string.
			return (string)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("GetFieldList").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call with both arguments.
		/// </summary>
		public virtual string GetFieldList(object number, object option)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFieldList", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetFieldList(number, option);
		}

		/// <summary>
		/// Forwards the field list string and returns the string.
		/// </summary>
		public virtual string GetFieldText(string fieldlist)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFieldText", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetFieldText(fieldlist);
		}

		/// <summary>
		/// Short overload that keeps only path.
		/// </summary>
		public virtual bool Insert(string path)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Insert", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Three slots: path, then Missing.Value for format and arg, the same shape as Open and
			// SaveAs.
			object[] array = new object[3]
			{
				path,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value
			};
			// Unboxes the result to bool.
			return (bool)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("Insert").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call with format and arg supplied.
		/// </summary>
		public virtual bool Insert(string path, object format, object arg)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Insert", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.Insert(path, format, arg);
		}

		/// <summary>
		/// Short overload that omits initparam.
		/// </summary>
		public virtual object InsertCtrl(string ctrlid)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InsertCtrl", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Two slots: ctrlid, then Missing.Value.
			object[] array = new object[2]
			{
				ctrlid,
				System.Reflection.Missing.Value
			};
			// Returns the object with no cast, so null passes through.
			return typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("InsertCtrl").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call with initparam supplied.
		/// </summary>
		public virtual object InsertCtrl(string ctrlid, object initparam)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InsertCtrl", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.InsertCtrl(ctrlid, initparam);
		}

		/// <summary>
		/// Short overload that keeps only field.
		/// </summary>
		public virtual bool MoveToField(string field)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MoveToField", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Four slots: field and three Missing.Value entries.
			object[] array = new object[4]
			{
				field,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value
			};
			// Unboxes the result to bool.
			return (bool)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("MoveToField").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call with all four arguments.
		/// </summary>
		public virtual bool MoveToField(string field, object text, object start, object select)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MoveToField", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.MoveToField(field, text, start, select);
		}

		/// <summary>
		/// Short overload that keeps only path.
		/// </summary>
		public virtual bool Open(string path)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Open", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Three slots: path, then Missing.Value for format and arg.
			object[] array = new object[3]
			{
				path,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value
			};
			// Unboxes the result to bool.
			return (bool)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("Open").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call with format and arg supplied.
		/// </summary>
		public virtual bool Open(string path, object format, object arg)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Open", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.Open(path, format, arg);
		}

		/// <summary>
		/// Forwards both lists as given; this class does not split or check them.
		/// </summary>
		public virtual void PutFieldText(string fieldlist, string textlist)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PutFieldText", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.PutFieldText(fieldlist, textlist);
		}

		/// <summary>
		/// Void forwarder taking the old name first and the new name second.
		/// </summary>
		public virtual void RenameField(string oldname, string newname)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RenameField", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.RenameField(oldname, newname);
		}

		/// <summary>
		/// Void forwarder; actid goes to the interface unchanged.
		/// </summary>
		public virtual void Run(string actid)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Run", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.Run(actid);
		}

		/// <summary>
		/// Short overload that omits save_if_dirty.
		/// </summary>
		public virtual bool Save()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Save", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// One Missing.Value slot.
			object[] array = new object[1]
			{
				System.Reflection.Missing.Value
			};
			// Unboxes the result to bool.
			return (bool)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("Save").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call; save_if_dirty is an object.
		/// </summary>
		public virtual bool Save(object save_if_dirty)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Save", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.Save(save_if_dirty);
		}

		/// <summary>
		/// Short overload that keeps only path.
		/// </summary>
		public virtual bool SaveAs(string path)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveAs", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Three slots: path and two Missing.Value entries.
			object[] array = new object[3]
			{
				path,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value
			};
			// Unboxes the result to bool.
			return (bool)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("SaveAs").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call with format and arg supplied.
		/// </summary>
		public virtual bool SaveAs(string path, object format, object arg)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveAs", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.SaveAs(path, format, arg);
		}

		/// <summary>
		/// Forwards both strings; there are no optional parameters.
		/// </summary>
		public virtual bool OpenDocument(string szFileName, string szFileType)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("OpenDocument", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.OpenDocument(szFileName, szFileType);
		}

		/// <summary>
		/// Forwards both strings, as OpenDocument does.
		/// </summary>
		public virtual bool SaveDocument(string szFileName, string szFileType)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveDocument", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.SaveDocument(szFileName, szFileType);
		}

		/// <summary>
		/// Forwards the file name and returns the bool.
		/// </summary>
		public virtual bool InsertDocument(string szFileName)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InsertDocument", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.InsertDocument(szFileName);
		}

		/// <summary>
		/// No arguments; returns the bool.
		/// </summary>
		public virtual bool PrintDocument()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintDocument", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.PrintDocument();
		}

		/// <summary>
		/// varID is an object passed as given.
		/// </summary>
		public virtual bool SetToolBar(int lToolBarID, object varID)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetToolBar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.SetToolBar(lToolBarID, varID);
		}

		/// <summary>
		/// bShow is an int, as in the other Show methods.
		/// </summary>
		public virtual bool ShowToolBar(int bShow)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShowToolBar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.ShowToolBar(bShow);
		}

		/// <summary>
		/// Short overload that keeps only path.
		/// </summary>
		public virtual object InsertPicture(string path)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InsertPicture", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Eight slots: path and seven Missing.Value entries.
			object[] array = new object[8]
			{
				path,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value
			};
			// Returns the object with no cast.
			return typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("InsertPicture").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call with all eight arguments.
		/// </summary>
		public virtual object InsertPicture(string path, object embedded, object sizeOption, object reverse, object watermark, object effect, object width, object height)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InsertPicture", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.InsertPicture(path, embedded, sizeOption, reverse, watermark, effect, width, height);
		}

		/// <summary>
		/// Short overload that keeps only direction.
		/// </summary>
		public virtual bool CreateField(string direction)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CreateField", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Three slots: direction, then Missing.Value for memo and name.
			object[] array = new object[3]
			{
				direction,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value
			};
			// Unboxes the result to bool.
			return (bool)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("CreateField").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call with memo and name supplied.
		/// </summary>
		public virtual bool CreateField(string direction, object memo, object name)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CreateField", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.CreateField(direction, memo, name);
		}

		/// <summary>
		/// Void forwarder for the client name string.
		/// </summary>
		public virtual void SetClientName(string szClient)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetClientName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetClientName(szClient);
		}

		/// <summary>
		/// The only overload that omits every argument; MovePos(x) with one argument binds to the
		/// other overload instead.
		/// </summary>
		public virtual bool MovePos()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MovePos", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Three Missing.Value slots, one for each parameter.
			object[] array = new object[3]
			{
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value
			};
			// Unboxes the result to bool.
			return (bool)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("MovePos").Invoke(ocx, array);
		}

		/// <summary>
		/// para and pos default to null, and null is passed on as null, not as Missing.Value; so
		/// MovePos(id) does not send the same arguments as the parameterless overload.
		/// </summary>
		public virtual bool MovePos(object moveID, object para = null, object pos = null)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MovePos", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.MovePos(moveID, para, pos);
		}

		/// <summary>
		/// Forwards four ints by value in the order start paragraph, start position, end paragraph,
		/// end position.
		/// </summary>
		public virtual bool SelectText(int spara, int spos, int epara, int epos)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectText", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.SelectText(spara, spos, epara, epos);
		}

		/// <summary>
		/// Short overload that omits option.
		/// </summary>
		public virtual string GetCurFieldName()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetCurFieldName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// One Missing.Value slot.
			object[] array = new object[1]
			{
				System.Reflection.Missing.Value
			};
			// Casts the result to string.
			return (string)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("GetCurFieldName").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call with option supplied.
		/// </summary>
		public virtual string GetCurFieldName(object option)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetCurFieldName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.GetCurFieldName(option);
		}

		/// <summary>
		/// Short overload that keeps only fieldname.
		/// </summary>
		public virtual bool SetCurFieldName(string fieldname)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetCurFieldName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Four slots: fieldname and three Missing.Value entries.
			object[] array = new object[4]
			{
				fieldname,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value
			};
			// Unboxes the result to bool.
			return (bool)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("SetCurFieldName").Invoke(ocx, array);
		}

		/// <summary>
		/// Direct call with all four arguments.
		/// </summary>
		public virtual bool SetCurFieldName(string fieldname, object option, object direction, object memo)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetCurFieldName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.SetCurFieldName(fieldname, option, direction, memo);
		}

		/// <summary>
		/// ctrl is passed as the object the caller holds.
		/// </summary>
		public virtual bool DeleteCtrl(object ctrl)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DeleteCtrl", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.DeleteCtrl(ctrl);
		}

		/// <summary>
		/// Short overload that omits all six arguments.
		/// </summary>
		public virtual bool InitScan()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InitScan", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Six Missing.Value slots, one for each parameter.
			object[] array = new object[6]
			{
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value,
				System.Reflection.Missing.Value
			};
			// Unboxes the result to bool.
			return (bool)typeof(HWPCONTROLLib._DHwpCtrl).GetMethod("InitScan").Invoke(ocx, array);
		}

		/// <summary>
		/// option and range are required, while the last four default to null and reach the
		/// interface as null, unlike the Missing.Value of the parameterless overload.
		/// </summary>
		public virtual bool InitScan(object option, object range, object spara = null, object spos = null, object epara = null, object epos = null)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InitScan", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.InitScan(option, range, spara, spos, epara, epos);
		}

		/// <summary>
		/// AxHost calls this when it connects events; any failure is swallowed, which leaves cookie
		/// null and means no events come from the ActiveX side.
		/// </summary>
		protected override void CreateSink()
		{
			try
			{
				// A new multicaster bound to this control is the object that receives event calls
				// through the connection point.
				eventMulticaster = new AxHwpCtrlEventMulticaster(this);
				// The ConnectionPointCookie constructor throws when ocx offers no connection point
				// for _DHwpCtrlEvents; that exception ends up in the empty catch.
				cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(HWPCONTROLLib._DHwpCtrlEvents));
			}
			catch (System.Exception)
			{
			}
		}

		/// <summary>
		/// AxHost calls this when it disconnects events; any exception is dropped.
		/// </summary>
		protected override void DetachSink()
		{
			try
			{
				// If CreateSink never set cookie, this line throws and the catch below absorbs it,
				// so detaching never fails visibly.
				cookie.Disconnect();
			}
			catch (System.Exception)
			{
			}
		}

		/// <summary>
		/// Mono's AxHost makes no window off Windows, so there the control takes a plain one for the stand-in.
		/// </summary>
		protected override void CreateHandle()
		{
			// Any platform reporting PlatformID.Unix takes the HwpDocCtrl path and
			// base.CreateHandle is never called there; every other platform uses AxHost's normal
			// handle creation.
			if (System.Environment.OSVersion.Platform == System.PlatformID.Unix) HwpCtrl.HwpDocCtrl.CreatePlainHandle(this); else base.CreateHandle();
		}

		/// <summary>
		/// Mono's AxHost throws on a mnemonic (an Alt key anywhere in the window); off Windows the stand-in has none, its view takes the keys.
		/// </summary>
		protected override bool ProcessMnemonic(char charCode)
		{
			// The && short-circuits, so on Unix the base method is never reached and false,
			// meaning not handled, is returned.
			return System.Environment.OSVersion.Platform != System.PlatformID.Unix && base.ProcessMnemonic(charCode);
		}

		/// <summary>
		/// A failed cast is swallowed and leaves ocx as it was, the stand-in.
		/// </summary>
		protected override void AttachInterfaces()
		{
			try
			{
				// AxHost calls this after creating the ActiveX object; the cast succeeds only if
				// GetOcx returns something implementing _DHwpCtrl.
				ocx = (HWPCONTROLLib._DHwpCtrl)GetOcx();
			}
			catch (System.Exception)
			{
			}
		}

		/// <summary>
		/// Internal, so only code in this assembly can fire the event; with no subscriber it does
		/// nothing, otherwise handlers run synchronously on the calling thread in subscription
		/// order.
		/// </summary>
		internal void RaiseOnNotifyMessage(object sender, _DHwpCtrlEvents_NotifyMessageEvent e)
		{
			if (notifyMessageHandler != null)
			{
				// sender and e are passed through unchanged; an exception from a handler
				// propagates to the caller and skips the handlers after it.
				notifyMessageHandler(sender, e);
			}
		}

		/// <summary>
		/// Fires OnMouseLButtonDown the same way; the doubled On in the name stays as declared.
		/// </summary>
		internal void RaiseOnOnMouseLButtonDown(object sender, _DHwpCtrlEvents_OnMouseLButtonDownEvent e)
		{
			if (mouseLButtonDownHandler != null)
			{
				mouseLButtonDownHandler(sender, e);
			}
		}

		/// <summary>
		/// Fires OnScroll only when scrollHandler is non-null.
		/// </summary>
		internal void RaiseOnOnScroll(object sender, _DHwpCtrlEvents_OnScrollEvent e)
		{
			if (scrollHandler != null)
			{
				scrollHandler(sender, e);
			}
		}

		/// <summary>
		/// Fires OnMouseLButtonUp only when mouseLButtonUpHandler is non-null.
		/// </summary>
		internal void RaiseOnOnMouseLButtonUp(object sender, _DHwpCtrlEvents_OnMouseLButtonUpEvent e)
		{
			if (mouseLButtonUpHandler != null)
			{
				mouseLButtonUpHandler(sender, e);
			}
		}
	}
}
