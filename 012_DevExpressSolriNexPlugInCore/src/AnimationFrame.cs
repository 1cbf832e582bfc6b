/*
 * Base component for timer-driven animations drawn as adornments in a text view. StartCore records
 * the view, asks the virtual CreateAnimatedAdornment for a document adornment, turns it into a
 * view adornment, registers it with the view and gives it the frame count, then raises Starting
 * and starts a timer. Each timer Tick goes through DoPaint and ProgressAnimation, which count
 * frames and raise Progress, and the animation stops once the adornment's RedrawFrame returns
 * false. Stop removes the adornment, clears the view and coordinates, and raises Stopping.
 * IsActive simply means an adornment exists, so only one animation per instance can run at a time.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Common.Timers;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.PlugInCore.Adornments;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.SolriNex.PlugInCore
{
	public class AnimationFrame : Component, ISupportInitialize
	{
		public delegate void AnimationFrameEventHandler(AnimationFrame animationFrame);
		public delegate void ProgressEventHandler(AnimationFrame animationFrame, float accomplishedPercent);

		protected const int INT_MinDuration = 1;
		ITimer _Timer;
    private Color _Color = Colors.SteelBlue;
    private int _Duration = 700;

		protected bool _Pause;
		protected int _Line = -1;
		protected int _Column = -1;
		int _AnimatedFrames;
		protected TextView _TextView;
		protected AnimatedAdornment _Adornment;

		public AnimationFrame(IContainer container)
		{
			container.Add(this);
			InitializeComponent();
		}
		public AnimationFrame()
		{
			InitializeComponent();
		}

		private void InitializeComponent()
		{			
		}

		protected override void Dispose(bool aDisposing)
		{
			base.Dispose(aDisposing);
		}

		#region ISupportInitialize Members

		public virtual void BeginInit()
		{
		}

		public virtual void EndInit()
		{
		}

		#endregion

    public virtual void Start(TextView textView, int line, int column)
    {
			StartCore(textView, line, column);
    }
		private void StartCore(TextView textView, int line, int column)
		{
			SetStartPoint(line, column);
			StartCore(textView);
		}
		protected void SetStartPoint(int line, int column)
		{
			_Line = line;
			_Column = column;
		}
		/// <summary>
		/// Ignores the call while an animation is active or with no view; if no adornment can be
		/// built, the view reference is cleared again so the instance stays inactive.
		/// </summary>
		protected void StartCore(TextView textView)
		{
			if(IsActive || textView == null)
				return;
			_TextView = textView;
			_AnimatedFrames = 0;
			_Adornment = InitializeAdornment(textView);
			if (_Adornment == null)
			{
				_TextView = null;
				return;
			}
			OnStarting();
			_Pause = false;
			RunTimer();
		}
		/// <summary>
		/// The timer is created once and reused by every later start.
		/// </summary>
		protected void RunTimer()
		{
			CreateTimerIfNeeded();
			_Timer.Start();
		}
		/// <summary>
		/// Interval is read only when the timer is first created, so a subclass must return a fixed
		/// value.
		/// </summary>
		protected void CreateTimerIfNeeded()
		{
			if (_Timer != null)
				return;
			_Timer = DevExpress.SolriNex.Core.SolriNex.VSSettings.CreateTimer(Interval);
			_Timer.Tick += new EventHandler(Tick);
		}
		public virtual void Start(int line, int column)
		{
			StartCore(TextView.Active, line, column);
		}
		protected virtual void ResetCoordinates()
		{
			_Line = -1;
			_Column = -1;
		}

		protected virtual int Line { get { return _Line; } }
		protected virtual int Column { get { return _Column; } }
    /// <summary>
    /// Pausing only sets a flag; the timer keeps ticking, but ProgressAnimation then stops counting
    /// frames.
    /// </summary>
    public void Pause()
    {      
			if (IsActive && !_Pause)
				_Pause = true;
    }
    public void Resume()
    {
			if (_Pause)
				_Pause = false;
    }
		/// <summary>
		/// The adornment is removed before Stopping is raised, so handlers already see IsActive as
		/// false.
		/// </summary>
		public virtual void Stop()
		{
			if (IsActive)
			{
			  if (_Timer != null)
				  _Timer.Stop();
			  _Pause = false;
			  DisposeAnimatedAdornmentAndTextView();
			  ResetCoordinates();
			  OnStopping();
			}
		}
		protected virtual ITextViewDocumentAdornment CreateAnimatedAdornment()
		{
			return null;
		}
		protected virtual void DisposeAnimatedAdornmentAndTextView()
		{
			if(_Adornment != null)
			{
				if(_TextView != null)
					_TextView.RemoveAdornment(_Adornment);
				_Adornment = null;
			}

			if(_TextView != null)
				_TextView = null;
		}
		/// <summary>
		/// Returns null at the first step that fails; the adornment is registered under the key
		/// "CR_Editor" before its frame count is set.
		/// </summary>
		protected AnimatedAdornment InitializeAdornment(TextView textView)
		{
			if (textView == null)
				return null;
			ITextViewDocumentAdornment newTextViewDocAdornment = CreateAnimatedAdornment();
			if (newTextViewDocAdornment == null)
				return null;
			AnimatedAdornment newAnimatedAdornment = newTextViewDocAdornment.CreateTextViewAdornment(textView);
			if (newAnimatedAdornment == null)
				return null;
			textView.AddAdornment("CR_Editor", newAnimatedAdornment);
			newAnimatedAdornment.SetFramesCount(FramesCount);
			return newAnimatedAdornment;
		}

    [Description("Occurs before animation commences.")]
    public event AnimationFrameEventHandler Starting;
    [Description("Occurs when animation completes or is interrupted.")]
    public event AnimationFrameEventHandler Stopping;
    [Description("Occurs for each frame of animation when the PecentRemaining property is changed.")]
		public event ProgressEventHandler Progress;

    protected virtual void OnStarting()
    {
			if(Starting != null)
				Starting(this);
    }

    protected virtual void OnStopping()
    {
			if(Stopping != null)
				Stopping(this);
    }

	protected virtual void OnProgress()
	{
		if(Progress != null)
			Progress(this, AccomplishedPercent);
	}

	/// <summary>
	/// The finally block raises Progress on every tick, including paused ticks where no frame is
	/// counted.
	/// </summary>
	protected virtual bool ProgressAnimation()
	{
		try
		{
			if (_Adornment == null || IsPaused)
				return false;
			_AnimatedFrames++;
			return true;
		}
		finally
		{
			OnProgress();
		}
	}

	/// <summary>
	/// A false RedrawFrame result means the adornment has finished, so the animation is stopped
	/// here.
	/// </summary>
	protected internal virtual void DoPaint()
	{
		if(!ProgressAnimation())
			return;
		if (_Adornment.RedrawFrame() == false)
			Stop();
	}

	private void Tick(object sender, EventArgs e)
	{
      if(_TextView != null && _Adornment != null)
				DoPaint();
    }

	protected internal virtual int Interval { get { return 41; } }

    /// <summary>
    /// Values below 1 are clamped to 1.
    /// </summary>
    [DefaultValue(700)]
	public virtual int Duration
	{
		get
		{ return _Duration; }
		set
		{
			_Duration = value;
			if (_Duration < 1)
				_Duration = 1;
		}
	}

    public Color Color
    {
      get { return _Color; }
      set { _Color = value; }
    }
    /// <summary>
    /// Reads -1 when no animation is active; writes are ignored until an adornment exists.
    /// </summary>
    public double StepFactor
    {
      get { return _Adornment == null ? -1.0 : _Adornment.StepFactor; }
      set 
      { 
        if (_Adornment != null) 
          _Adornment.StepFactor = value; 
      }
    }

		/// <summary>
		/// A fraction from 0 to 1 rather than a percentage; e.g. 8 of 17 frames gives about 0.47. A
		/// zero frame count returns 0 instead of dividing by zero.
		/// </summary>
		public float AccomplishedPercent
		{
			get
			{
				int framesCount = FramesCount;
				if (framesCount == 0)
					return 0;
				return (float)_AnimatedFrames / (float)framesCount;
			}
		}

		public bool IsPaused{get{return _Pause;}}
		public bool IsActive { get { return _Adornment != null; } }
		/// <summary>
		/// Integer division: the default 700 ms at 41 ms gives 17 frames, and any Duration shorter
		/// than Interval gives 0.
		/// </summary>
		protected virtual int FramesCount
		{
			get 
			{
				return Duration / Interval;}
		}
  }
}
