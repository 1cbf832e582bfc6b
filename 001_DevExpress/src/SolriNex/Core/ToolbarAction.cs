/*
 * Holds the settings for one toolbar item (caption, position, grouping, visibility and image) as
 * an object the property grid can expand, and can mirror its pressed state onto an attached menu
 * button. The button is reached only through SetButton, so pressed-state changes made before it is
 * attached are kept in the field alone.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using DevExpress.SolriNex.Menus;

namespace DevExpress.SolriNex.Core
{
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class ToolbarAction
    {
        private string _Caption;
        private bool _BeginGroup;
        /// <summary>
        /// Backs PlaceIntoToolbar, not an enabled state.
        /// </summary>
        private bool _Enable;
        private Bitmap _Image;
        private IMenuButton _Button;
        private bool _ButtonIsPressed;

        /// <summary>
        /// Attaching does not push the current pressed state to the new button; passing null
        /// detaches it, so later changes stay local.
        /// </summary>
        internal void SetButton(IMenuButton button)
        {
            _Button = button;
        }

        [DefaultValue(null), Description("Caption of toolbar item")]
        public string Caption
        {
            get
            {
                return _Caption;
            }
            set
            {
                _Caption = value;
            }
        }

        /// <summary>
        /// The -1 start value matches the DefaultValue attribute, so designers treat an unset index
        /// as default and do not write it out.
        /// </summary>
        private int _Index = -1;
        [DefaultValue(-1), Description("Index of position into ZenmeRix Visualize toolbar")]
        public int Index
        {
            get
            {
                return _Index;
            }
            set
            {
                _Index = value;
            }
        }

        [DefaultValue(false), Description("Marked this item is beginning of group")]
        public bool BeginGroup
        {
            get
            {
                return _BeginGroup;
            }
            set
            {
                _BeginGroup = value;
            }
        }

        [DefaultValue(false), Description("Place item into ZenmeRix Visualize toolbar for this action")]
        public bool PlaceIntoToolbar
        {
            get
            {
                return _Enable;
            }
            set
            {
                _Enable = value;
            }
        }

        [ Description("Image of item in toolbar")]
        public Bitmap Image
        {
            get
            {
                return _Image;
            }
            set
            {
                _Image = value;
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public TransparentBitmap TransparentBitmap
        {
            get
            {
                // Each read builds a new wrapper around the current image; the property is hidden
                // from serialization, so only Image is stored.
                return new TransparentBitmap(_Image);
            }
        }

        public bool ButtonIsPressed
        {
            get
            {
                return _ButtonIsPressed;
            }
            set
            {
                // The field is updated before the button, so the getter reflects the new value
                // even when no button is attached.
                _ButtonIsPressed = value;
                if (_Button != null) 
                    _Button.IsDown = _ButtonIsPressed;
            }
        }
    }
}
