/*
 * Keeps the marker, beacon and bookmark display options in memory and moves them to and from a
 * DecoupledStorage. A new instance loads straight away. Store writes every value back.
 * ResetToDefaults restores the built-in constants in memory only. The properties read and write
 * the backing fields directly and do no validation. Each setting appears in the same order in
 * Load, Store and ResetToDefaults.
 */
namespace DevExpress.SolriNex.Core.Markers {
	using System;
	using System.Drawing;
	public class Settings {
		/// <summary>
		/// These two values name the storage location that the parameterless Load and Store open.
		/// </summary>
		public const string CATEGORY = @"Editor\Navigation";
		public const string PAGENAME = "Markers";
		/// <summary>
		/// Each key is read and written under a fixed section name. UseActiveViewForMarkerCollect
		/// is kept in the Markers section, not in a section of its own.
		/// </summary>
		private const string SEC_Beacons = @"Beacons";
		private const string SEC_Markers = @"Markers";
		private const string SEC_Bookmarks = @"Bookmarks";
		private const string KEY_BeaconsEnabled = @"Enabled";
		private const string KEY_BeaconColorMatchesMarker = @"ColorMatchesMarker";
		private const string KEY_BeaconColor = @"Color";
		private const string KEY_BeaconDuration = @"Duration";
		private const string KEY_MarkerStandardColor = @"MarkerStandardColor";
		private const string KEY_MarkerTransientColor = @"MarkerTransientColor";
		private const string KEY_MarkerSystemColor = @"MarkerSystemColor";
		private const string KEY_MarkersEnabled = @"MarkersEnabled";
		private const string KEY_BookmarkColor = @"BookmarkColor";
		private const string KEY_BookmarksEnabled = @"BookmarksEnabled";
		private const string KEY_UseActiveViewForMarkerCollect = @"UseActiveViewForMarkerCollect";
		/// <summary>
		/// Load passes these defaults as the third argument to each read, and ResetToDefaults
		/// assigns them, so changing one affects both paths.
		/// </summary>
		private const bool BOOL_BeaconsEnabled = true;
		private const bool BOOL_MarkersEnabled = true;
		private const bool BOOL_BookmarksEnabled = true;
		private const bool BOOL_BeaconColorMatchesMarker = true;
		private const int INT_BeaconDuration = 700;
		private const bool BOOL_UseActiveViewForMarkerCollect = false;
		/// <summary>
		/// The colour defaults are static readonly rather than const because Color is a struct, and
		/// C# does not allow a struct as a constant.
		/// </summary>
		private static readonly Color CLR_BeaconColor = Color.SlateBlue;
		private static readonly Color CLR_MarkerStandardColor = Color.Red;
		private static readonly Color CLR_MarkerTransientColor = Color.Blue;
		private static readonly Color CLR_MarkerSystemColor = Color.LightGray;
		private static readonly Color CLR_BookmarkColor = Color.FromArgb(224, 137, 0);
		/// <summary>
		/// These backing fields are the only state of the class. Load, ResetToDefaults and the
		/// setters overwrite them, and Store writes them out.
		/// </summary>
		private bool _BeaconsEnabled;
		private bool _MarkersEnabled;
		private bool _BookmarksEnabled;
		private bool _BeaconColorMatchesMarker;
		private Color _BeaconColor;
		private Color _MarkerStandardColor;
		private Color _MarkerTransientColor;
		private Color _MarkerSystemColor;
		private Color _BookmarkColor;
		private int _BeaconDuration;
		private bool _UseActiveViewForMarkerCollect;
		/// <summary>
		/// Loading in the constructor means every instance opens storage once when it is created,
		/// and begins with the stored values rather than the raw defaults.
		/// </summary>
		public Settings() {
			Load();
		}
		public void Load() {
			// The using block disposes the storage as soon as the read is done, so the instance
			// keeps no reference to it.
			using (DecoupledStorage Storage = new DecoupledStorage(CATEGORY, PAGENAME))
				Load(Storage);
		}
		/// <summary>
		/// The null check runs before any field is assigned, so a null argument leaves the current
		/// values untouched. If a later read throws, the fields assigned before it keep their new
		/// values.
		/// </summary>
		public void Load(DecoupledStorage storage) {
			if (storage == null)
				throw new ArgumentNullException("storage");
			_BeaconsEnabled = storage.ReadBoolean(SEC_Beacons, KEY_BeaconsEnabled, BOOL_BeaconsEnabled);
			_BeaconColorMatchesMarker = storage.ReadBoolean(SEC_Beacons, KEY_BeaconColorMatchesMarker, BOOL_BeaconColorMatchesMarker);
			_BeaconColor = storage.ReadColor(SEC_Beacons, KEY_BeaconColor, CLR_BeaconColor);
			_BeaconDuration = storage.ReadInt32(SEC_Beacons, KEY_BeaconDuration, INT_BeaconDuration);
			_MarkerStandardColor = storage.ReadColor(SEC_Markers, KEY_MarkerStandardColor, CLR_MarkerStandardColor);
			_MarkerTransientColor = storage.ReadColor(SEC_Markers, KEY_MarkerTransientColor, CLR_MarkerTransientColor);
			_MarkerSystemColor = storage.ReadColor(SEC_Markers, KEY_MarkerSystemColor, CLR_MarkerSystemColor);
			_MarkersEnabled = storage.ReadBoolean(SEC_Markers, KEY_MarkersEnabled, BOOL_MarkersEnabled);
			_BookmarkColor = storage.ReadColor(SEC_Bookmarks, KEY_BookmarkColor, CLR_BookmarkColor);
			_BookmarksEnabled = storage.ReadBoolean(SEC_Bookmarks, KEY_BookmarksEnabled, BOOL_BookmarksEnabled);
			_UseActiveViewForMarkerCollect = storage.ReadBoolean(SEC_Markers, KEY_UseActiveViewForMarkerCollect, BOOL_UseActiveViewForMarkerCollect);
		}
		/// <summary>
		/// Store writes all eleven values every time, whether or not they changed since the last
		/// Load.
		/// </summary>
		public void Store() {
			using (DecoupledStorage Storage = new DecoupledStorage(CATEGORY, PAGENAME))
				Store(Storage);
		}
		/// <summary>
		/// The write order matches Load. A new setting needs a key, a default, a field and matching
		/// lines in Load, Store and ResetToDefaults.
		/// </summary>
		public void Store(DecoupledStorage storage) {
			if (storage == null)
				throw new ArgumentNullException("storage");
			storage.WriteBoolean(SEC_Beacons, KEY_BeaconsEnabled, _BeaconsEnabled);
			storage.WriteBoolean(SEC_Beacons, KEY_BeaconColorMatchesMarker, _BeaconColorMatchesMarker);
			storage.WriteColor(SEC_Beacons, KEY_BeaconColor, _BeaconColor);
			storage.WriteInt32(SEC_Beacons, KEY_BeaconDuration, _BeaconDuration);
			storage.WriteColor(SEC_Markers, KEY_MarkerStandardColor, _MarkerStandardColor);
			storage.WriteColor(SEC_Markers, KEY_MarkerTransientColor, _MarkerTransientColor);
			storage.WriteColor(SEC_Markers, KEY_MarkerSystemColor, _MarkerSystemColor);
			storage.WriteBoolean(SEC_Markers, KEY_MarkersEnabled, _MarkersEnabled);
			storage.WriteColor(SEC_Bookmarks, KEY_BookmarkColor, _BookmarkColor);
			storage.WriteBoolean(SEC_Bookmarks, KEY_BookmarksEnabled, _BookmarksEnabled);
			storage.WriteBoolean(SEC_Markers, KEY_UseActiveViewForMarkerCollect, _UseActiveViewForMarkerCollect);
		}
		/// <summary>
		/// Only the in-memory values change here. Nothing is persisted until Store is called.
		/// </summary>
		public void ResetToDefaults() {
			_BeaconsEnabled = BOOL_BeaconsEnabled;
			_BeaconColorMatchesMarker = BOOL_BeaconColorMatchesMarker;
			_BeaconColor = CLR_BeaconColor;
			_BeaconDuration = INT_BeaconDuration;
			_MarkerStandardColor = CLR_MarkerStandardColor;
			_MarkerTransientColor = CLR_MarkerTransientColor;
			_MarkerSystemColor = CLR_MarkerSystemColor;
			_MarkersEnabled = BOOL_MarkersEnabled;
			_BookmarkColor = CLR_BookmarkColor;
			_BookmarksEnabled = BOOL_BookmarksEnabled;
			_UseActiveViewForMarkerCollect = BOOL_UseActiveViewForMarkerCollect;
		}
		public bool BeaconsEnabled {
			get { return _BeaconsEnabled; }
			set {
				// Every setter compares before assigning. No event is raised and no validation is
				// done, so the early return changes nothing that can be observed.
				if (_BeaconsEnabled == value)
					return;
				_BeaconsEnabled = value;
			}
		}
		public bool BeaconColorMatchesMarker {
			get { return _BeaconColorMatchesMarker; }
			set {
				if (_BeaconColorMatchesMarker == value)
					return;
				_BeaconColorMatchesMarker = value;
			}
		}
		public Color BeaconColor {
			get { return _BeaconColor; }
			set {
				// System.Drawing.Color equality also compares how a colour was made. Color.Red and
				// Color.FromArgb(255, 0, 0) count as different, so the field is replaced even
				// though the ARGB values are equal.
				if (_BeaconColor == value)
					return;
				_BeaconColor = value;
			}
		}
		public int BeaconDuration {
			get { return _BeaconDuration; }
			set {
				// Any int is accepted here, zero and negative values included. No range is
				// enforced, so callers must handle odd durations themselves.
				if (_BeaconDuration == value)
					return;
				_BeaconDuration = value;
			}
		}
		public Color MarkerStandardColor {
			get { return _MarkerStandardColor; }
			set {
				if (_MarkerStandardColor == value)
					return;
				_MarkerStandardColor = value;
			}
		}
		public Color MarkerTransientColor {
			get { return _MarkerTransientColor; }
			set {
				if (_MarkerTransientColor == value)
					return;
				_MarkerTransientColor = value;
			}
		}
		public Color MarkerSystemColor {
			get { return _MarkerSystemColor; }
			set {
				if (_MarkerSystemColor == value)
					return;
				_MarkerSystemColor = value;
			}
		}
		public bool MarkersEnabled {
			get { return _MarkersEnabled; }
			set {
				if (_MarkersEnabled == value)
					return;
				_MarkersEnabled = value;
			}
		}
		public Color BookmarkColor {
			get { return _BookmarkColor; }
			set {
				if (_BookmarkColor == value)
					return;
				_BookmarkColor = value;
			}
		}
		public bool BookmarksEnabled {
			get { return _BookmarksEnabled; }
			set {
				if (_BookmarksEnabled == value)
					return;
				_BookmarksEnabled = value;
			}
		}
		public bool UseActiveViewForMarkerCollect {
			get { return _UseActiveViewForMarkerCollect; }
			set {
				// The default for this option is false, while every other boolean default in the
				// class is true.
				if (_UseActiveViewForMarkerCollect == value)
					return;
				_UseActiveViewForMarkerCollect = value;
			}
		}
	}
}
