/*
 * Declares class-level attributes that each keep the single value passed to their constructor in a
 * public readonly field: a title, a submenu name, a user level and a view pane ID.
 */
using System;

namespace DevExpress.SolriNex.Core
{
    [AttributeUsage(AttributeTargets.Class)]
    public class TitleAttribute : Attribute
    {
        public readonly string Title;
        public TitleAttribute(string title)
        {
            Title = title;
        }
    }

    [AttributeUsage(AttributeTargets.Class)]
    public class SubMenuAttribute : Attribute
    {
        public readonly string Name;
        public SubMenuAttribute(string name)
        {
            Name = name;
        }
    }

    [AttributeUsage(AttributeTargets.Class)]
    public class UserLevelAttribute : Attribute
    {
        public readonly UserLevel Level;
        public UserLevelAttribute(UserLevel level)
        {
            Level = level;
        }

        /// <summary>
        /// Static shortcuts to the UserLevel values. Attribute arguments must be constants, so
        /// these fields can't be passed to the constructor; they serve code that reads or compares
        /// levels.
        /// </summary>
        public static readonly UserLevel NewUser = UserLevel.NewUser;
        public static readonly UserLevel Advanced = UserLevel.Advanced;
        public static readonly UserLevel Expert = UserLevel.Expert;
    }

    [AttributeUsage(AttributeTargets.Class)]
    public class ViewPaneIDAttribute : Attribute
    {
        public readonly string ID;
        public ViewPaneIDAttribute(string id)
        {
            ID = id;
        }
    }
}
