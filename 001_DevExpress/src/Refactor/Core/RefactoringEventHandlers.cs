/*
 * Eight delegate signatures, each taking the raising object and an event-arguments type of its
 * own, for events named after a refactoring's set-up, tear-down, apply, cancel, availability
 * check, preview preparation, preview hiding and availability context string.
 */
namespace DevExpress.Refactor.Core
{
	// A provider raises these with itself as the sender.
	public delegate void SetUpRefactoringEventHandler(object sender, SetUpRefactoringEventArgs ea);
	public delegate void TearDownRefactoringEventHandler(object sender, TearDownRefactoringEventArgs ea);
	public delegate void ApplyRefactoringEventHandler(object sender, ApplyRefactoringEventArgs ea);
	public delegate void RefactoringCancelledEventHandler(object sender, RefactoringCancelledEventArgs ea);
	public delegate void CheckAvailabilityEventHandler(object sender, CheckAvailabilityEventArgs ea);
	public delegate void PrepareRefactoringPreviewEventHandler(object sender, PrepareRefactoringPreviewEventArgs ea);
	public delegate void HideRefactoringPreviewEventHandler(object sender, HideRefactoringPreviewEventArgs ea);
	public delegate void GetAvailabilityContextStringEventHandler(object sender, GetAvailabilityContextStringEventArgs ea);
}
