// Stand-in for the vendor platform's optional value and lazy value (DevExpress.ZenmeRix.Common), as
// the plug-in core's text views and language services use them: a value that may be missing (the
// host's calls that can fail give one), and a value made by its factory when first read.
using System;

namespace DevExpress.ZenmeRix.Common
{
    public struct Option<T>
    {
        private readonly bool _HasValue;
        private readonly T _Value;

        internal Option(T value)
        {
            _HasValue = true;
            _Value = value;
        }

        public static readonly Option<T> None = new Option<T>();

        public bool IsNone { get { return !_HasValue; } }
        public bool IsSome { get { return _HasValue; } }

        /// <summary>
        /// Throws when there is no value.
        /// </summary>
        public T Value
        {
            get
            {
                if (!_HasValue)
                    throw new InvalidOperationException("The option has no value.");
                return _Value;
            }
        }
    }

    public static class Option
    {
        public static Option<T> Some<T>(T value)
        {
            return new Option<T>(value);
        }
    }

    public class Lazy<T>
    {
        private readonly Func<T> _Factory;
        private bool _Created;
        private T _Value;

        public Lazy(Func<T> factory)
        {
            _Factory = factory;
        }

        public T Value
        {
            get
            {
                if (!_Created)
                {
                    _Value = _Factory();
                    _Created = true;
                }
                return _Value;
            }
        }
    }
}
