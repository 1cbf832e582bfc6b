/*
 * Exposes a component-hosted code metric to the host through ICodeMetricProvider by turning each
 * interface call into an event raised on the provider's own handlers. Values, validity, language
 * support and the comparer all come from handlers. When no handler is attached, each has a fixed
 * fallback: zero, false, supported, and a DefaultCodeMetricComparer. That default comparer calls
 * back into the provider's GetValue for each element it compares, so sorting with it raises
 * GetMetricValue twice per comparison.
 */
using System;
using System.Collections;
using EnvDTE;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using System.ComponentModel;

namespace DevExpress.SolriNex.Extensions
{
    [DefaultEvent("GetMetricValue"),]
    public class CodeMetricProvider : ProviderBase, ICodeMetricProvider
    {
        /// <summary>
        /// Starts at LowestValue; the other settings keep their type defaults until assigned.
        /// </summary>
        private MetricGoal _MetricGoal = MetricGoal.LowestValue;
        private int _WarningValue;
        private CalculateOption _CalculateOption;

        /// <summary>
        /// Registers with the given container so the provider is sited and disposed along with the
        /// designer's other components.
        /// </summary>
        public CodeMetricProvider(System.ComponentModel.IContainer container)
        {
            container.Add(this);
        }
        public CodeMetricProvider()
        {
        }

        event GetMetricComparerEventHandler _GetMetricComparer;
        [Category("ZenmeRix")]
        [Description("Handle this optional event to provide comparer for the code metric provider. The comparer should contain implementation dependent operations for the code metric provider.")]
        public event GetMetricComparerEventHandler GetMetricComparer
        {
            add { _GetMetricComparer += value; }
            remove { _GetMetricComparer -= value; }
        }

        /// <summary>
        /// Builds the comparer again on each Comparer access. A handler that leaves Comparer null
        /// gets the same default as having no handler, so callers never receive null.
        /// </summary>
        private IComparer OnGetMetricComparer()
        {
            if (_GetMetricComparer == null)
                return new DefaultCodeMetricComparer(this);

            GetMetricComparerEventArgs args = new GetMetricComparerEventArgs();
            _GetMetricComparer(this, args);
            IComparer comparer = args.Comparer;

            if (comparer == null)
                return new DefaultCodeMetricComparer(this);
            return comparer;
        }

        protected override string ExtensionCategory
        {
            get { return "Code Metrics"; }
        }
        /// <summary>
        /// With no handler every language counts as supported. Once a handler is attached, the
        /// result is its Handled flag, so the handler must set Handled to true to accept a
        /// language.
        /// </summary>
        public override bool IsLanguageSupported(string languageID)
        {
            bool supported = true;
            if (_LanguageSupported != null)
            {
                LanguageSupportedEventArgs ea = GetLanguageSupportedArgs(languageID);
                _LanguageSupported(ea);
                supported = ea.Handled;
            }
            return supported;
        }

        event GetMetricValueEventHandler _GetMetricValue;
        public event GetMetricValueEventHandler GetMetricValue
        {
            add { _GetMetricValue += value; }
            remove { _GetMetricValue -= value; }
        }

        event IsValidMetircEventHandler _IsValidMetric;
        public event IsValidMetircEventHandler IsValidMetric
        {
            add { _IsValidMetric += value; }
            remove { _IsValidMetric -= value; }
        }

        event LanguageSupportedEventHandler _LanguageSupported;
        [Category("ZenmeRix")]
        [Description("Handle this optional event if you want to restrict your code metric provider to one or more programming languages. If you do not handle this event, the ZenmeRix makes your code metric provider available in all programming languages.")]
        public event LanguageSupportedEventHandler LanguageSupported
        {
            add { _LanguageSupported += value; }
            remove { _LanguageSupported -= value; }
        }

        #region ICodeMetricProvider Members

        /// <summary>
        /// Null elements are rejected before the handler check. With no handler the answer is
        /// false. With several handlers, all share one args object and the last write to IsValid
        /// wins.
        /// </summary>
        bool ICodeMetricProvider.IsValidMetric(LanguageElement element)
        {
            if (element == null)
                throw new System.ArgumentNullException("element");

            if (_IsValidMetric == null)
                return false;

            ValidMetricEventArgs ea = new ValidMetricEventArgs(element);
            _IsValidMetric(this, ea);
            return ea.IsValid;
        }

        /// <summary>
        /// Same pattern as IsValidMetric: no handler yields 0, and otherwise the value is whatever
        /// the handlers left in the shared args, 0 if none set it.
        /// </summary>
        int ICodeMetricProvider.GetValue(LanguageElement element)
        {
            if (element == null)
                throw new System.ArgumentNullException("element");

            if (_GetMetricValue == null)
                return 0;

            GetMetricValueEventArgs ea = new GetMetricValueEventArgs(element);
            _GetMetricValue(this, ea);
            return ea.Value;
        }

        [Category("ZenmeRix")]
        [Description("A threshold value indicating an excessively complex member when measured by this metric. This value is used for graphing member metrics.")]        
        public int WarningValue
        {
            get { return _WarningValue; }
            set 
            {
                _WarningValue = value;
            }
        }

        public CalculateOption CalculateOption
        {
            get { return _CalculateOption; }
            set { _CalculateOption = value; }
        }

        public MetricGoal MetricGoal
        {
            get { return _MetricGoal; }
            set { _MetricGoal = value; }
        }

        string ICodeMetricProvider.Description
        {
            get
            {
                return Description;
            }
        }

        string ICodeMetricProvider.DisplayName
        {
            get
            {
                return DisplayName;
            }
        }

        IComparer ICodeMetricProvider.Comparer
        {
            get
            {
                return OnGetMetricComparer();
            }
        }

        int ICodeMetricProvider.WarningValue
        {
            get
            {
                return WarningValue;
            }
        }

        /// <summary>
        /// The interface Name maps to ProviderName, while DisplayName and Description pass through
        /// the inherited properties.
        /// </summary>
        string ICodeMetricProvider.Name
        {
            get
            {
                return ProviderName;
            }
        }
        #endregion
    }

    /// <summary>
    /// Orders language elements by the provider's metric value, highest first.
    /// </summary>
    internal class DefaultCodeMetricComparer : ICodeMetricComparer
    {
        const string STR_WrongElementException = "This code metric comparer expects LanguageElement descendant.";
        private ICodeMetricProvider _Provider;

        public DefaultCodeMetricComparer(ICodeMetricProvider provider)
        {
            _Provider = provider;
        }

        private int GetMetricValue(LanguageElement element)
        {
            return Provider.GetValue(element);
        }
        #region IComparer Members

        /// <summary>
        /// Two nulls are equal, and a null sorts before any element; non-null arguments that are
        /// not LanguageElement throw. Higher values compare as smaller, so an ascending sort lists
        /// the largest metric first: values 5 and 3 give -1, placing 5 ahead.
        /// </summary>
        public int Compare(object x, object y)
        {
            if (x == null && y == null)
                return 0;

            if (x == null)
                return -1;

            if (y == null)
                return 1;

            if ((x is LanguageElement) == false)
                throw new ArgumentException(STR_WrongElementException, "x");

            if ((y is LanguageElement) == false)
                throw new ArgumentException(STR_WrongElementException, "y");

            LanguageElement left, right;
            left = x as LanguageElement;
            right = y as LanguageElement;

            int leftValue, rightValue;
            // Each call goes to the provider, so with CodeMetricProvider a sort raises
            // GetMetricValue for both sides of every comparison.
            leftValue = GetMetricValue(left);
            rightValue = GetMetricValue(right);

            if (leftValue > rightValue)
                return -1;
            if (leftValue < rightValue)
                return 1;
            return 0;
        }
        #endregion

        public ICodeMetricProvider Provider
        {
            get { return _Provider; }
        }
    }
}
