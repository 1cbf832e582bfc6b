/*
 * Tests that the fallback menu manager's bars, and the popups they add, return controls whose kind
 * matches each typed Add helper, and that click arguments reset their cancel flag when reused.
 */
using DevExpress.SolriNex.Menus;
using Xunit;

namespace DevExpress006.Tests
{
  public class DefaultMenuTests
  {
    // The typed Add helpers cast what Add returns, so each control type must map to a matching kind.
    private static void AssertAddsMatchingKinds(IMenuContainer container)
    {
      Assert.IsAssignableFrom<IMenuButton>(container.AddButton());
      Assert.IsAssignableFrom<IMenuComboBox>(container.AddComboBox());
      Assert.IsAssignableFrom<IMenuComboBox>(container.AddDropdown());
      Assert.IsAssignableFrom<IMenuPopup>(container.AddPopup());
      Assert.IsAssignableFrom<IMenuPopup>(container.Add(ControlType.SplitButtonMRUPopup));
      IMenuControl edit = container.AddEdit();
      // An edit control must be none of the other three kinds, so no typed helper's cast could
      // mistake it for one.
      Assert.False(edit is IMenuButton || edit is IMenuComboBox || edit is IMenuPopup);
      // After six adds Count is still zero: the test requires the fallback container to keep none
      // of what it adds.
      Assert.Equal(0, container.Count);
    }

    [Fact]
    public void FallbackBarsAndPopupsAddControlsOfTheAskedKind()
    {
      MenuBar bar = new DefaultMenuManager().Bars["Tools"];
      AssertAddsMatchingKinds(bar);
      // A popup added to a bar is itself a container, so the same checks run one level down.
      AssertAddsMatchingKinds(bar.AddPopup());
    }

    [Fact]
    public void ClickArgumentsDropAnEarlierCancelWhenReused()
    {
      var ea = new MenuButtonClickEventArgs();
      var button = new DefaultMenuButton();
      ea.SetValues(button);
      ea.CancelDefault = true;

      // Setting values again on the same object must clear CancelDefault, so one arguments object
      // can serve several clicks.
      ea.SetValues(button);

      Assert.Same(button, ea.Button);
      Assert.False(ea.CancelDefault);
    }
  }
}
