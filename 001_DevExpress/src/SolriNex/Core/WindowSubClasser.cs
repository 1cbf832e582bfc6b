using System;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.Core {
	///<summary>
	/// Provides Win32 window subclassing.
	/// 
	/// Inherits <see cref="NativeWindow"/> and implements
	/// <see cref="IDisposable"/>
	///
	/// For more information, see the MSDN entry for NativeWindow.
	/// <seealso cref="System.Windows.Forms.NativeWindow"/>
	///</summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class WindowSubClasser : NativeWindow, IDisposable {
		EventHandler _DisposingHandlerList;
		EventHandler _DisposedHandlerList;
		
		public WindowSubClasser() {
		}

		///<summary>
		/// Initializes a new instance of the WindowSubClasser class, 
		/// associating the instance with the provided window handle and 
		/// automatically calling AssignHandle().
		///<seealso cref="AssignHandle"/>
		///</summary>
		public WindowSubClasser(HWND handle) {
			AssignHandle((System.IntPtr)handle);
		}

		~WindowSubClasser() {
			// Do not re-create Dispose clean-up code here.
			// Calling Dispose(false) is optimal in terms of
			// readability and maintainability.
			Dispose(false);
		}

		public void Dispose() {
			// Take yourself off the Finalization queue 
			// to prevent finalization code for this object
			// from executing a second time.
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Only the Dispose() path does work, in the order Disposing, handle release, Disposed.
		/// From the finalizer nothing is touched.
		/// </summary>
		protected virtual void Dispose(bool disposing) {
			if (disposing) {
				OnDisposing();
				// ReleaseHandle is called only while a handle is attached.
				if (this.Handle != IntPtr.Zero)
					ReleaseHandle();
				OnDisposed();
			}
		}

		protected virtual void OnDisposing() {
			if (_DisposingHandlerList != null)
				_DisposingHandlerList(this, EventArgs.Empty);
		}

		protected virtual void OnDisposed() {
			if (_DisposedHandlerList != null)
				_DisposedHandlerList(this, EventArgs.Empty);
		}

		/// <summary>
		/// Occurs immediately before disposing the <see cref="WindowSubClasser"/> instance.
		/// </summary>
		/// <seealso cref="OnDisposing"/>
		public event EventHandler Disposing {
			// Lock-free add: the new list is published only if the field still holds the snapshot
			// it was built from. Otherwise the loop retries with the newer list, so a concurrent
			// subscription is not lost.
			add {
				EventHandler originalValue;
				EventHandler value2 = _DisposingHandlerList;
				do {
					originalValue = value2;
					EventHandler value3 = (EventHandler)Delegate.Combine(originalValue, value);
					value2 = System.Threading.Interlocked.CompareExchange(ref _DisposingHandlerList, value3, originalValue);
				}
				while (value2 != originalValue);
			}

			// Same compare-exchange loop as add, so a concurrent removal is not overwritten.
			remove {
				EventHandler originalValue;
				EventHandler value2 = _DisposingHandlerList;
				do {
					originalValue = value2;
					EventHandler value3 = (EventHandler)Delegate.Remove(originalValue, value);
					value2 = System.Threading.Interlocked.CompareExchange(ref _DisposingHandlerList, value3, originalValue);
				}
				while (value2 != originalValue);
			}
		}

		/// <summary>
		/// Occurs immediately after disposing the <see cref="WindowSubClasser"/> instance.
		/// </summary>
		/// <seealso cref="OnDisposed"/>
		public event EventHandler Disposed {
			// Same lock-free pattern as Disposing, applied to the Disposed list.
			add {
				EventHandler originalValue;
				EventHandler value2 = _DisposedHandlerList;
				do {
					originalValue = value2;
					EventHandler value3 = (EventHandler)Delegate.Combine(originalValue, value);
					value2 = System.Threading.Interlocked.CompareExchange(ref _DisposedHandlerList, value3, originalValue);
				}
				while (value2 != originalValue);
			}

			remove {
				EventHandler originalValue;
				EventHandler value2 = _DisposedHandlerList;
				do {
					originalValue = value2;
					EventHandler value3 = (EventHandler)Delegate.Remove(originalValue, value);
					value2 = System.Threading.Interlocked.CompareExchange(ref _DisposedHandlerList, value3, originalValue);
				}
				while (value2 != originalValue);
			}
		}
	}

	///<summary>
	///<para>
	/// Provides Win32 window subclassing for instances of
	/// the <see cref="Control"/> class or a class dervied 
	/// from it, following the creation and destruction of its handle.
	/// </para>
	/// <para>
	/// Inherits the <see cref="WindowSubClasser"/>class and 
	/// implements <see cref="IDisposable"/>
	/// </para>
	///</summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class ControlSubClasser : WindowSubClasser {
		/// <summary>
		/// Follows the control's handle across recreation: it attaches on HandleCreated and
		/// releases on HandleDestroyed.
		/// </summary>
		private Control _Control;

		public ControlSubClasser(Control control)
			: base() {
			if (control == null)
				throw new ArgumentNullException("control");

			_Control = control;

			control.HandleCreated += new EventHandler(this.ehControl_HandleCreated);
			control.HandleDestroyed += new EventHandler(this.ehControl_HandleDestroyed);

			// A handle that already exists is attached now; later handles arrive through
			// HandleCreated.
			if (control.IsHandleCreated)
				AssignHandle(control.Handle);
		}

		private void ehControl_HandleCreated(object aSender, EventArgs ea) {
			AssignHandle(_Control.Handle);
		}

		private void ehControl_HandleDestroyed(object aSender, EventArgs ea) {
			ReleaseHandle();
		}

		/// <summary>
		/// Replaces the base clean-up. Disposing is raised first, the handle is released only while
		/// the control still has one, both control events are unhooked so the control stops
		/// referencing this instance, and then Disposed is raised.
		/// </summary>
		protected override void Dispose(bool disposing) {
			if (disposing) {
				OnDisposing();
				if (_Control != null) {
					if (_Control.IsHandleCreated)
						ReleaseHandle();
					// A new delegate for the same method and target compares equal to the one
					// added, so this removes the earlier subscription.
					_Control.HandleCreated -= new EventHandler(this.ehControl_HandleCreated);
					_Control.HandleDestroyed -= new EventHandler(this.ehControl_HandleDestroyed);
				}
				OnDisposed();
			}
		}

		public Control Control {
			get { return _Control; }
		}
	}

	///<summary>
	/// Implements <see cref="IEnumerator"/> in the form
	/// of enumerating values of <see cref="IDictionaryEnumerator"/>.
	///
	/// <seealso cref="System.Collections.IEnumerator"/>
	/// <seealso cref="System.Collections.IDictionaryEnumerator"/>
	/// </summary>
	public class DictionaryValueEnumerator : IEnumerator {

		IDictionaryEnumerator _Enumerator;

		///<summary>
		///Initializes a new instance of the <see cref="DictionaryValueEnumerator"/> class.
		///</summary>
		///<param name="enumerator">Represents the <see cref="IDictionaryEnumerator"/> object</param>
		/// <seealso cref="System.Collections.IDictionaryEnumerator"/>
		public DictionaryValueEnumerator(IDictionaryEnumerator enumerator) {
			_Enumerator = enumerator;
		}
		///<summary>
		///Sets the enumerator to its initial position, which is prior to the first element 
		///in the collection.
		///</summary>
		///<remarks> <pre>Inherited and implemented from the <see cref="IEnumerator"/> interface.</pre>
		///</remarks>
		public void Reset() {
			_Enumerator.Reset();
		}

		///<summary>
		///Returns the value of the current <see cref="DictionaryEntry"/> object. 
		///</summary>
		///<remarks>Calling Current again without first calling MoveNext gives the same results.</remarks>
		///<remarks> <pre>Inherited and implemented from the <see cref="IEnumerator"/> interface.</pre>
		///</remarks>
		public object Current {
			get {
				return _Enumerator.Value;
			}
		}

		///<summary>
		///Advances the enumerator to the next element of the collection.
		///</summary>
		///<remarks><pre>Inherited and implemented from the <see cref="IEnumerator"/> interface.</pre></remarks>
		///<returns>true if the enumerator was successfully advanced to the next element, 
		///false if the enumerator has passed the end of the collection.</returns>
		public bool MoveNext() {
			return _Enumerator.MoveNext();
		}
	}
	///<summary>
	/// The Logic Supporting class is a static helper class used to perform 
	/// bitwise operations.
	///</summary>
	public sealed class Logic {
		private Logic() {}
		///<summary>
		/// Clears bits of a data variable using a bitmask.
		///</summary>
		///<returns>Returns the cleared bits in a data variable.</returns>
		public static byte ClearBit(byte value, byte bit) {
			if (bit < 0 || bit > 7) 
				throw new ArgumentOutOfRangeException("bit", bit, "Bit must be between 0 and 7.");
			// ClearBit(0xFF, 3) gives 0xF7.
			return (byte)(value & ~(1 << bit));
		}
		/// <summary>
		/// Clears bits of a data variable using a bitmask.
		/// </summary>
		///<returns>Returns the cleared bits in a data variable.</returns>
		public static short ClearBit(short value, byte bit) {
			if (bit < 0 || bit > 15) 
				throw new ArgumentOutOfRangeException("bit", bit, "Bit must be between 0 and 15.");
			return (short)(value & ~(1 << bit));
		}

		/// <summary>
		/// Clears bits of a data variable using a bitmask.
		/// </summary>
		///<returns>Returns the cleared bits in a data variable.</returns>
		public static int ClearBit(int value, byte bit) {
			if (bit < 0 || bit > 31) 
				throw new ArgumentOutOfRangeException("bit", bit, "Bit must be between 0 and 31.");
			return value & ~(1 << bit);
		}

		/// <summary>
		/// Clears bits of a data variable using a bitmask.
		/// </summary>
		/// <returns>Returns the cleared bits in a data variable.</returns>
		public static long ClearBit(long value, byte bit) {
			if (bit < 0 || bit > 63) 
				throw new ArgumentOutOfRangeException("bit", bit, "Bit must be between 0 and 63.");
			return value & ~(1L << bit);
		}

		/// <summary>
		/// Sets bits "on" to a data variable using a bitmask.
		/// </summary>
		/// <returns>Returns the "on" bits in a data variable.</returns>
		public static byte SetBit(byte value, byte bit) {
			if (bit < 0 || bit > 7)
				throw new ArgumentOutOfRangeException("bit", bit, "Bit must be between 0 and 7.");
			return (byte)(value | (1 << bit));
		}

		/// <summary>
		/// Sets bits "on" to a data variable using a bitmask.
		/// </summary>
		/// <returns>Returns the "on" bits in a data variable.</returns>
		public static short SetBit(short value, byte bit) {
			if (bit < 0 || bit > 15) 
				throw new ArgumentOutOfRangeException("bit", bit, "Bit must be between 0 and 15.");
			// The calculation goes through ushort so that bit 15 lands in the sign:
			// SetBit((short)0, 15) gives -32768.
			return (short)((ushort)value | (ushort)(1 << bit));
		}

		/// <summary>
		/// Sets bits "on" to a data variable using a bitmask.
		/// </summary>
		///<returns>Returns the "on" bits in a data variable.</returns>
		public static int SetBit(int value, byte bit) {
			if (bit < 0 || bit > 31) 
				throw new ArgumentOutOfRangeException("aBit", bit, "Bit must be between 0 and 31.");
			return value | (1 << bit);
		}

		/// <summary>
		/// Sets bits "on" to a data variable using a bitmask.
		/// </summary>
		///<returns> Returns the "on" bits in a data variable.</returns>
		public static long SetBit(long value, byte bit) {
			if (bit < 0 || bit > 63) 
				throw new ArgumentOutOfRangeException("bit", bit, "Bit must be between 0 and 63.");
			return value | (1L << bit);
		}

		/// <summary>
		/// Test bits of a variable using a bitmask.
		/// </summary>
		/// <returns>The result of testing the bit's value.</returns>
		public static bool TestBit(byte value, byte bit) {
			if (bit < 0 || bit > 7) 
				throw new ArgumentOutOfRangeException("aBit", bit, "Bit must be between 0 and 7.");
			byte testBit = (byte)(1 << bit);
			return ((byte)(value & testBit) == testBit);
		}

		/// <summary>
		/// Test bits of a variable using a bitmask.
		/// </summary>
		/// <returns>The result of testing the bit's value.</returns>
		public static bool TestBit(short value, byte bit) {
			if (bit < 0 || bit > 15) throw new ArgumentOutOfRangeException("aBit", bit, "Bit must be between 0 and 15.");
			ushort testBit = (ushort)(1 << bit);
			return (((ushort)value & testBit) == testBit);
		}

		/// <summary>
		/// Test bits of a variable using a bitmask.
		/// </summary>
		/// <returns>The result of testing the bit's value.</returns>
		public static bool TestBit(int value, byte bit) {
			if (bit < 0 || bit > 31) 
				throw new ArgumentOutOfRangeException("bit", bit, "Bit must be between 0 and 31.");
			int testBit = 1 << bit;
			return ((value & testBit) == testBit);
		}

		/// <summary>
		/// Test bits of a variable using a bitmask.
		/// </summary>
		/// <returns>The result of testing the bit's value.</returns>
		public static bool TestBit(long value, byte bit) {
			if (bit < 0 || bit > 63) 
				throw new ArgumentOutOfRangeException("bit", bit, "Bit must be between 0 and 63.");
			long testBit = 1L << bit;
			return ((value & testBit) == testBit);
		}

		/// <summary>
		/// Creates and returns an array of boolean values for the bits of a variable.
		/// </summary>
		/// <returns>Returns an arrany of boolean values for the bits of a variable.</returns>
		public static bool[] ToArray(long value, int count) {
			// Element i holds bit i, least significant first. A count above 64 throws from TestBit
			// at index 64.
			bool[] result = new bool[count];
			for (int i = 0; i < count; i++)
				if (TestBit(value, (byte)i))
					result[i] = true;
			return result;
		}
		/// <summary>
		/// Converts a long variable into a legible flags string.
		/// </summary>
		/// <returns>Returns a string flags for the long variable</returns>
		public static string ToString(long value, int count) {
			// Each bit is inserted at the front, so bit 0 ends up rightmost: ToString(5, 4) gives
			// "0101".
			System.Text.StringBuilder stringBuilder = new System.Text.StringBuilder("");
			for (int i = 0; i < count; i++)
				if (TestBit(value, (byte)i))
					stringBuilder.Insert(0, "1");
				else
					stringBuilder.Insert(0, "0");
			return stringBuilder.ToString();
		}
	
		/// <summary>
		/// Gets the lower-order nibble (4 bits) of a variable.
		/// </summary>
		/// <returns>A low-order nibble in a variable.</returns>
		public static byte LO(byte value) { 
			// LO(0xAB) gives 0x0B.
			return (byte)(value & 0xF); 
		} 

		/// <summary>
		/// Gets the lower-order byte (8 bits) of a variable.
		/// </summary>
		///<returns>A low-order byte in a variable.</returns>
		public static byte LO(short value) { 
			return (byte)(value & 0xFF); 
		} 

		/// <summary>
		/// Gets the lower-order word (16 bits) of a variable.
		/// </summary>
		///<returns>A low-order word in a variable.</returns>
		public static short LO(int value) { 
			// The cast keeps bit 15 as the sign: LO(0x1234FFFF) gives -1.
			return (short)(value & 0xFFFF); 
		} 

		/// <summary>
		/// Gets the lower-order double word (32 bits) of a variable.
		/// </summary>
		///<returns>A low-order double word in a variable.</returns>
		public static int LO(long value) { 
			return (int)(value & 0xFFFFFFFF); 
		} 

		/// <summary>
		/// Gets the higher-order nibble (4 bits) of a variable.
		/// </summary>
		/// <returns>A higher-order nibble in a variable.</returns>
		public static byte HI(byte value) { 
			// The byte widens to int, so no sign bits arrive: HI(0xAB) gives 0x0A.
			return (byte)( value >> 4 );
		} 
		/// <summary>
		/// Gets the higher-order byte (8 bits) of a variable.
		/// </summary>
		/// <returns>A higher-order byte in a variable.</returns>
		public static byte HI(short value) { 
			// A negative short shifts in sign bits before truncation, so HI((short)-2) gives 0xFF.
			return (byte)( value >> 8);
		} 
		/// <summary>
		/// Gets the higher-order word (16 bits) of a variable.
		/// </summary>
		/// <returns>A higher-order word in a variable.</returns>
		public static short HI(int value) { 
			return (short)(value >> 16); 
		} 
		/// <summary>
		/// Gets the higher-order double word (32 bits) of a variable.
		/// </summary>
		/// <returns>A higher-order double word in a variable.</returns>
		public static int HI(long value) { 
			// HI(0x100000002L) gives 1.
			return (int)(value >> 32); 
		} 
	}
}
