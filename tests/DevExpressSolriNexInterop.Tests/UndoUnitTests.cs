/*
 * Drives UndoUnit and ParentUndoUnit through their OLE undo interfaces with two fakes: a unit that
 * logs its name when executed and can build its reverse, and an undo manager that only records the
 * units added to it. The tests check that Do executes a unit and hands its reverse to the manager,
 * and that a missing manager or reverse only executes. They also check that a parent runs its
 * units last first, with a nested parent collecting units while it is open.
 */
using System.Collections.Generic;
using DevExpress.SolriNex.Interop.OLE.Helpers;
using Microsoft.VisualStudio.OLE.Interop;
using Xunit;

namespace DevExpressSolriNexInterop.Tests
{
  public class UndoUnitTests
  {
    // An edit that records what it did; its reverse is the opposite edit.
    private class RecordingUnit : UndoUnit
    {
      /// <summary>
      /// A unit and its reverses share this log, so one list shows the order of every execution.
      /// </summary>
      private readonly List<string> _Log;
      private readonly string _Name;
      private readonly string _Reverse;

      public RecordingUnit(List<string> log, string name, string reverse)
      {
        _Log = log;
        _Name = name;
        _Reverse = reverse;
      }

      protected override void Execute() { _Log.Add(_Name); }
      /// <summary>
      /// Swapping the names makes the reverse of insert/delete a delete/insert unit; a null reverse
      /// name gives no reverse unit.
      /// </summary>
      protected override UndoUnit ReverseUnit() { return _Reverse == null ? null : new RecordingUnit(_Log, _Reverse, _Name); }
      protected override string Description { get { return "Edit " + _Name; } }
    }

    // The host's undo manager, recording the units added to it.
    private class RecordingManager : IOleUndoManager
    {
      /// <summary>
      /// Add is the only member that keeps anything; the rest do nothing or return 0 or null.
      /// </summary>
      public readonly List<IOleUndoUnit> Added = new List<IOleUndoUnit>();
      public void Add(IOleUndoUnit pUU) { Added.Add(pUU); }
      public void Open(IOleParentUndoUnit pPUU) { }
      public int Close(IOleParentUndoUnit pPUU, int fCommit) { return 0; }
      public int GetOpenParentState(out uint pdwState) { pdwState = 0; return 0; }
      public void DiscardFrom(IOleUndoUnit pUU) { }
      public void UndoTo(IOleUndoUnit pUU) { }
      public void RedoTo(IOleUndoUnit pUU) { }
      public void EnumUndoable(out IEnumOleUndoUnits ppEnum) { ppEnum = null; }
      public void EnumRedoable(out IEnumOleUndoUnits ppEnum) { ppEnum = null; }
      public void GetLastUndoDescription(out string pBstr) { pBstr = null; }
      public void GetLastRedoDescription(out string pBstr) { pBstr = null; }
      public void Enable(int fEnable) { }
    }

    [Fact]
    public void DoExecutesTheUnitAndHandsItsReverseToTheUndoManager()
    {
      var log = new List<string>();
      var unit = new RecordingUnit(log, "insert", "delete");
      var oleUnit = (IOleUndoUnit)unit.UnitObject;
      var manager = new RecordingManager();

      string description;
      oleUnit.GetDescription(out description);
      Assert.Equal("Edit insert", description);

      oleUnit.Do(manager);
      Assert.Equal(new[] { "insert" }, log);
      var reverse = Assert.Single(manager.Added);
      reverse.GetDescription(out description);
      Assert.Equal("Edit delete", description);
      // The OLE object also reports the UndoUnit it came from as Owner.
      Assert.Same(unit, ((IUndoUnitObject)oleUnit).Owner);

      reverse.Do(manager);
      Assert.Equal(new[] { "insert", "delete" }, log);
    }

    [Fact]
    public void DoWithoutUndoManagerOrReverseOnlyExecutes()
    {
      var log = new List<string>();
      var noReverse = new RecordingManager();
      ((IOleUndoUnit)new RecordingUnit(log, "mark", null).UnitObject).Do(noReverse);
      ((IOleUndoUnit)new RecordingUnit(log, "insert", "delete").UnitObject).Do(null);

      Assert.Equal(new[] { "mark", "insert" }, log);
      Assert.Empty(noReverse.Added);
    }

    [Fact]
    public void AParentUndoesItsUnitsLastFirstAndANestedParentTakesTheUnitsWhileOpen()
    {
      var log = new List<string>();
      var parent = (IOleParentUndoUnit)new ParentUndoUnit("Rename").UnitObject;
      var nested = (IOleParentUndoUnit)new ParentUndoUnit("Nested").UnitObject;
      parent.Add((IOleUndoUnit)new RecordingUnit(log, "a", null).UnitObject);
      parent.Open(nested);
      parent.Add((IOleUndoUnit)new RecordingUnit(log, "b", null).UnitObject);
      parent.Add((IOleUndoUnit)new RecordingUnit(log, "c", null).UnitObject);
      // The first Close of the open nested parent returns 0 and the second returns 1; d then goes
      // to parent itself.
      Assert.Equal(0, parent.Close(nested, 1));
      Assert.Equal(1, parent.Close(nested, 1));
      parent.Add((IOleUndoUnit)new RecordingUnit(log, "d", null).UnitObject);

      parent.Do(null);

      // Parent holds a, nested (b, c) and d; last first gives d, then nested's own c and b, then
      // a.
      Assert.Equal(new[] { "d", "c", "b", "a" }, log);
    }
  }
}
