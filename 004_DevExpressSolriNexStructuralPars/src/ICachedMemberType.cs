using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
    /// <summary>
    /// A type whose member list can be released from memory and loaded again from the cache.
    /// </summary>
    public interface ICachedMemberType : IElement {
        bool MembersAreReleased { get; }
        string FullName { get; }
        TextRange FirstRange { get; }
        TypeMembersManager MembersManager { get; }
        bool CanReleaseMembers();
        void ReleaseMembers();
        void SetMembers(IElementCollection members);
        IMemberElementCollection Members { get; }
        List<string> GetFiles();
        ITextRangeCollection GetRangesInFile(string fileName);
    }
}
