/*
 * Compares two sequences of parsed elements as trees and reports the first mismatch as text.
 * Compare starts the walk and turns any private mismatch exception into a false result plus a
 * message. InnerCompare pairs the children by index, and CheckEquals handles nulls before
 * recursing. CheckProperties uses reflection to match runtime type names, public property
 * signatures and value-type or string property values.
 */
using System;
using System.Collections;
using System.Reflection;

namespace DevExpress.SolriNex.StructuralParser {
    public class LiteComparer {
        #region Nested classes
        /// <summary>
        /// Private marker exception that signals a mismatch. Compare catches only this type, so any
        /// other exception raised during reflection or enumeration reaches the caller.
        /// </summary>
        private class LiteComparerExpection : Exception {
            public LiteComparerExpection(string message) : base(message) {
            }
        }
        #endregion

        /// <summary>
        /// Returns true for a non-null property whose name contains one of four substrings, using
        /// case-sensitive matching, so "TypeName" matches but "typeName" does not.
        /// </summary>
        static bool CanCheckPropertyValue(PropertyInfo prop) {
            return prop != null && (prop.Name.Contains("Name") || prop.Name.Contains("Range") || prop.Name.Contains("Paren") || prop.Name.Contains("Type"));
        }

        /// <summary>
        /// Maps each public instance property name to its PropertyInfo. Inherited properties are
        /// included. Hashtable.Add throws ArgumentException if two returned properties share a
        /// name.
        /// </summary>
        static Hashtable GetProperties(Type type) {
            Hashtable hf = new Hashtable();
            PropertyInfo[] pis = type.GetProperties(BindingFlags.Instance | BindingFlags.Public);
            if(pis == null) return hf;
            foreach(PropertyInfo pi in pis) {
                hf.Add(pi.Name, pi);
            }
            return hf;
        }

        /// <summary>
        /// Fails when the runtime type full names differ, compared case-sensitively. It then checks
        /// property count, names, declared type names and value-typeness, and compares values only
        /// for value types or strings. Other reference-typed properties are checked by signature,
        /// not by value.
        /// </summary>
        static void CheckProperties(IElement expectedElement, IElement element) {
            Type expectedType = expectedElement.GetType();
            Type type = element.GetType();
            if(string.Compare(expectedType.FullName, type.FullName, false) != 0) {
                throw new LiteComparerExpection(string.Format("Names of elements are not equal. Expected {0} but was {1}", expectedType.FullName, type.FullName));
            }
            // Walks both type hierarchies in step. The loop exits when either base type is null or
            // the actual base type is named LiteElement or DocumentElement, so the properties of
            // those bases are not compared on their own.
            while(expectedType != null) {
                PropertyInfo[] expectedPro = expectedType.GetProperties(BindingFlags.Instance | BindingFlags.Public);
                Hashtable properties = GetProperties(type);
                if(expectedPro.Length != properties.Count) {
                    throw new LiteComparerExpection(string.Format("Fields count not equal for element {0}. Expected {1} but was {2}", expectedElement.FullName, expectedPro.Length, properties.Count));
                }
                for(int i = 0; i < expectedPro.Length; i++) {
                    PropertyInfo pi = expectedPro[i];
                    PropertyInfo pir = properties[pi.Name] as PropertyInfo;
                    if(pir == null) {
                        throw new LiteComparerExpection(string.Format("Property is absent in element {0}. Name {1}", expectedElement.FullName, pi.Name));
                    }
                    if(string.Compare(pi.PropertyType.FullName, pir.PropertyType.FullName, false) != 0) {
                        throw new LiteComparerExpection(string.Format("Property type names are not equal for element {0}. Expected {1} but was {2}", expectedElement.FullName, pi.PropertyType.FullName, pir.PropertyType.Name));
                    }
                    if(pi.PropertyType.IsValueType != pir.PropertyType.IsValueType) {
                        throw new LiteComparerExpection(string.Format("Property value types are not equal for element {0}. Expected {1} but was {2}", expectedElement.FullName, pi.PropertyType.IsValueType, pir.PropertyType.IsValueType));
                    }
                    object expectedValue = pi.GetValue(expectedElement, null);
                    object value = pir.GetValue(element, null);
                    // Object.Equals handles boxed values and nulls. For example, boxed ints 3 and
                    // 3 are equal, and a null string equals only a null string.
                    if(pi.PropertyType.IsValueType || expectedValue is string || value is string) {
                        if(!Object.Equals(expectedValue, value)) {
                            throw new LiteComparerExpection(string.Format("Property values are not equal for element {0}. Property {1}. Expected {2} but was {3}", expectedElement.FullName, pir.Name, expectedValue, value));
                        }
                    }
                }
                expectedType = expectedType.BaseType;
                type = type.BaseType;
                if(expectedType == null || type == null || type.Name == "LiteElement" || type.Name == "DocumentElement") break;
            }
        }
        /// <summary>
        /// Two nulls count as equal. A single null fails, and its message uses ToString on the
        /// non-null side. The node's own properties are checked before its children, which gives a
        /// depth-first walk that stops at the first difference.
        /// </summary>
        static void CheckEquals(IElement expectedElement, IElement actualElement) {
            if(expectedElement == null && actualElement == null) return;
            if(expectedElement == null) throw new LiteComparerExpection(string.Format("Expected element is null but actual it now: {0}", actualElement.ToString()));
            if(actualElement == null) throw new LiteComparerExpection(string.Format("Actual element is null but expected it now: {0}", expectedElement.ToString()));
            CheckProperties(expectedElement, actualElement);
            InnerCompare(expectedElement.AllChildren, actualElement.AllChildren);
        }

        /// <summary>
        /// A null sequence is treated as empty. Elements are paired by position, so the same
        /// children in a different order are reported as a mismatch.
        /// </summary>
        static void InnerCompare(IEnumerable expectedElements, IEnumerable actualElements) {
            IElementCollection expected = new IElementCollection();
            if(expectedElements != null) {
                foreach(IElement el in expectedElements) {
                    expected.Add(el);
                }
            }
            IElementCollection actual = new IElementCollection();
            if(actualElements != null) {
                foreach(IElement el in actualElements) {
                    actual.Add(el);
                }
            }
            if(expected.Count != actual.Count) {
                throw new LiteComparerExpection(string.Format("Node count differs: expedtec {0} but was {1}", expected.Count, actual.Count));
            }
            for(int i = 0; i < actual.Count; i++) {
                CheckEquals(expected[i], actual[i]);
            }
        }


        /// <summary>
        /// Returns true with an empty message when the trees match. Otherwise it returns false with
        /// the text of the first mismatch found.
        /// </summary>
        static public bool Compare(IEnumerable expectedElements, IEnumerable actualElements, out string message) {
            bool isEqual = true;
            message = string.Empty;
            try {
                InnerCompare(expectedElements, actualElements);
            }
            catch(LiteComparerExpection exp) {
                isEqual = false;
                message = exp.Message;
            }
            return isEqual;
        }
    }
}
