/*
 * Wraps one StringBuilder in the SharedObject lifecycle: OnCreate builds it, the wrapped API
 * forwards each call to it unchanged, and OnRelease empties it. Disposing through IDisposable
 * calls Release, so a using block ends with Release. The Append, Insert, Remove and Replace
 * wrappers return void, so calls cannot be chained; the StringBuilder property exposes the inner
 * builder for that.
 */
using System;
using System.Text;

using DevExpress.SolriNex.Patterns;

namespace DevExpress.SolriNex.Core
{
	public class SharedStringBuilder : SharedObject, IDisposable
	{
		/// <summary>
		/// Null until OnCreate runs, and every wrapped member dereferences it, so none of them may
		/// be called before creation.
		/// </summary>
		private StringBuilder _StringBuilder;

		#region Infrastructural Stuff
		/// <summary>
		/// Internal, so instances come from inside this assembly, such as
		/// SharedStringBuilderManager.CreateObject; the builder stays unset here.
		/// </summary>
		internal SharedStringBuilder()
		{
		}

		/// <summary>
		/// The args array is ignored; each call replaces the builder with a new empty one.
		/// </summary>
		protected internal override void OnCreate(object[] args)
		{
			_StringBuilder = new StringBuilder();
		}

		/// <summary>
		/// Setting Length to 0 clears the text but keeps the buffer already allocated, so capacity
		/// grown by earlier use remains.
		/// </summary>
		protected internal override void OnRelease()
		{
			_StringBuilder.Length = 0;
		}
		#endregion

		#region Wrapped API
		#region Append
		public void Append(char[] value)
		{
			_StringBuilder.Append(value);
		}

		/// <summary>
		/// Appends value.ToString(); a null value appends nothing.
		/// </summary>
		public void Append(object value)
		{
			_StringBuilder.Append(value);
		}

		public void Append(ulong value)
		{
			_StringBuilder.Append(value);
		}

		public void Append(uint value)
		{
			_StringBuilder.Append(value);
		}

		public void Append(ushort value)
		{
			_StringBuilder.Append(value);
		}

		public void Append(decimal value)
		{
			_StringBuilder.Append(value);
		}

		public void Append(double value)
		{
			_StringBuilder.Append(value);
		}

		public void Append(float value)
		{
			_StringBuilder.Append(value);
		}

		public void Append(long value)
		{
			_StringBuilder.Append(value);
		}

		public void Append(int value)
		{
			_StringBuilder.Append(value);
		}

		public void Append(short value)
		{
			_StringBuilder.Append(value);
		}

		public void Append(char value)
		{
			_StringBuilder.Append(value);
		}

		public void Append(byte value)
		{
			_StringBuilder.Append(value);
		}

		public void Append(sbyte value)
		{
			_StringBuilder.Append(value);
		}

		public void Append(bool value)
		{
			_StringBuilder.Append(value);
		}

		/// <summary>
		/// Throws ArgumentOutOfRangeException when startIndex plus count runs past the end of the
		/// string.
		/// </summary>
		public void Append(string value, int startIndex, int count)
		{
			_StringBuilder.Append(value, startIndex, count);
		}

		public void Append(string value)
		{
			_StringBuilder.Append(value);
		}

		public void Append(char[] value, int startIndex, int charCount)
		{
			_StringBuilder.Append(value, startIndex, charCount);
		}

		/// <summary>
		/// Appends value repeatCount times, e.g. ('-', 3) adds "---"; a negative count throws.
		/// </summary>
		public void Append(char value, int repeatCount)
		{
			_StringBuilder.Append(value, repeatCount);
		}
		#endregion

		#region AppendFormat
		/// <summary>
		/// Formatting follows String.Format rules with provider choosing the culture, e.g. a comma
		/// decimal separator; the other overloads use the current culture.
		/// </summary>
		public void AppendFormat(IFormatProvider provider, string format, params object[] args)
		{
			_StringBuilder.AppendFormat(provider, format, args);
		}

		public void AppendFormat(string format, params object[] args)
		{
			_StringBuilder.AppendFormat(format, args);
		}

		public void AppendFormat(string format, object arg0, object arg1, object arg2)
		{
			_StringBuilder.AppendFormat(format, arg0, arg1, arg2);
		}

		public void AppendFormat(string format, object arg0, object arg1)
		{
			_StringBuilder.AppendFormat(format, arg0, arg1);
		}

		public void AppendFormat(string format, object arg0)
		{
			_StringBuilder.AppendFormat(format, arg0);
		}
		#endregion

		/// <summary>
		/// Setting Capacity below the current Length throws ArgumentOutOfRangeException.
		/// </summary>
		public int Capacity
		{
			get { return _StringBuilder.Capacity; }
			set { _StringBuilder.Capacity = value; }
		}

		/// <summary>
		/// Grows the buffer to hold at least capacity characters and never shrinks it; the
		/// builder's return value is discarded.
		/// </summary>
		public void EnsureCapacity(int capacity)
		{
			_StringBuilder.EnsureCapacity(capacity);
		}

		/// <summary>
		/// Setting a shorter Length truncates the text; a longer one pads it with '\0' characters.
		/// </summary>
		public int Length
		{
			get { return _StringBuilder.Length; }
			set { _StringBuilder.Length = value; }
		}

		public int MaxCapacity
		{
			get { return _StringBuilder.MaxCapacity; }
		}

		#region Insert
		public void Insert(int index, object value)
		{
			_StringBuilder.Insert(index, value);
		}

		public void Insert(int index, ulong value)
		{
			_StringBuilder.Insert(index, value);
		}

		public void Insert(int index, uint value)
		{
			_StringBuilder.Insert(index, value);
		}

		public void Insert(int index, ushort value)
		{
			_StringBuilder.Insert(index, value);
		}

		public void Insert(int index, decimal value)
		{
			_StringBuilder.Insert(index, value);
		}

		public void Insert(int index, double value)
		{
			_StringBuilder.Insert(index, value);
		}

		public void Insert(int index, float value)
		{
			_StringBuilder.Insert(index, value);
		}

		public void Insert(int index, long value)
		{
			_StringBuilder.Insert(index, value);
		}

		public void Insert(int index, int value)
		{
			_StringBuilder.Insert(index, value);
		}

		public void Insert(int index, char[] value, int startIndex, int charCount)
		{
			_StringBuilder.Insert(index, value, startIndex, charCount);
		}

		public void Insert(int index, char[] value)
		{
			_StringBuilder.Insert(index, value);
		}

		public void Insert(int index, char value)
		{
			_StringBuilder.Insert(index, value);
		}

		public void Insert(int index, short value)
		{
			_StringBuilder.Insert(index, value);
		}

		public void Insert(int index, byte value)
		{
			_StringBuilder.Insert(index, value);
		}

		public void Insert(int index, sbyte value)
		{
			_StringBuilder.Insert(index, value);
		}

		public void Insert(int index, bool value)
		{
			_StringBuilder.Insert(index, value);
		}

		public void Insert(int index, string value)
		{
			_StringBuilder.Insert(index, value);
		}

		/// <summary>
		/// Inserts value count times at index, e.g. Insert(1, "ab", 2) on "xy" gives "xababy".
		/// </summary>
		public void Insert(int index, string value, int count)
		{
			_StringBuilder.Insert(index, value, count);
		}
		#endregion

		public void Remove(int startIndex, int length)
		{
			_StringBuilder.Remove(startIndex, length);
		}

		#region Replace
		public void Replace(char oldChar, char newChar, int startIndex, int count)
		{
			_StringBuilder.Replace(oldChar, newChar, startIndex, count);
		}

		public void Replace(char oldChar, char newChar)
		{
			_StringBuilder.Replace(oldChar, newChar);
		}

		public void Replace(string oldValue, string newValue, int startIndex, int count)
		{
			_StringBuilder.Replace(oldValue, newValue, startIndex, count);
		}

		/// <summary>
		/// A null or empty oldValue throws; a null newValue removes each match.
		/// </summary>
		public void Replace(string oldValue, string newValue)
		{
			_StringBuilder.Replace(oldValue, newValue);
		}
		#endregion

		public override string ToString()
		{
			return _StringBuilder.ToString();
		}

		/// <summary>
		/// Changes made through this reference show up in the wrapper, but a reference kept across
		/// a later OnCreate still points at the old builder.
		/// </summary>
		public StringBuilder StringBuilder
		{
			get { return _StringBuilder; }
		}
		#endregion

		/// <summary>
		/// Explicit implementation, so Dispose is reachable only through an IDisposable reference
		/// or a using block.
		/// </summary>
		void IDisposable.Dispose()
		{
			Release();
		}
	}
}
