/*
 * Editor callback signatures, each taking a single argument object whose type matches its name,
 * with no sender. Character input has cancelled, typing and typed forms. Painting and clip-region
 * validation each have a plain form and a language-element form. Mouse, scroll, idle, set-cursor,
 * context-menu and mapping changes have one callback each. EditorEventHandler takes the general
 * editor arguments.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void EditorCharacterCancelledEventHandler(EditorCharacterCancelledEventArgs ea);
    public delegate void EditorCharacterTypingEventHandler(EditorCharacterTypingEventArgs ea);
    public delegate void EditorCharacterTypedEventHandler(EditorCharacterTypedEventArgs ea);
    public delegate void EditorContextMenuShowingEventHandler(EditorContextMenuShowingEventArgs ea);
    public delegate void EditorEventHandler(EditorEventArgs ea);
    public delegate void EditorIdleEventHandler(EditorIdleEventArgs ea);
    public delegate void EditorMappingChangedEventHandler(EditorMappingChangedEventArgs ea);
    public delegate void EditorMouseEventHandler(EditorMouseEventArgs ea);
    public delegate void EditorPaintEventHandler(EditorPaintEventArgs ea);
    public delegate void EditorPaintLanguageElementEventHandler(EditorPaintLanguageElementEventArgs ea);
    public delegate void EditorScrolledEventHandler(EditorScrolledEventArgs ea);
    public delegate void EditorSetCursorEventHandler(EditorSetCursorEventArgs ea);
    public delegate void EditorValidateClipRegionEventHandler(EditorValidateClipRegionEventArgs ea);
    public delegate void EditorValidateLanguageElementClipRegionEventHandler(EditorValidateLanguageElementClipRegionEventArgs ea);
}
