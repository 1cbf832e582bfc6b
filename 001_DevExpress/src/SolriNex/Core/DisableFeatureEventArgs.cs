/*
 * Event data naming a feature to disable, with a description; both are set once by the constructor
 * and are read-only afterwards.
 */
using System;

namespace DevExpress.SolriNex.Core
{
	public class DisableFeatureEventArgs : EventArgs
	{
		private string _Description;
		private string _Feature;

		public DisableFeatureEventArgs(string feature, string description)
		{
			_Feature = feature;
			_Description = description;
		}

		public string Description { get { return _Description; } }
		public string Feature { get { return _Feature; } }
	}
}
