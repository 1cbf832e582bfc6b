/*
 * Reports a "Complex member" smell for each member of each type declaration under the checked
 * scope whose maintenance complexity is above 800. A source file scope that is not open is skipped
 * entirely, and fake nodes and InitializeComponent methods are skipped member by member. The
 * reported score maps complexity linearly onto 0 to 100, clamping complexity at 1600.
 */
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.StructuralParser;
using System;

namespace DevExpress.SolriNex.Core
{
    public class ComplexMemberIssueSearcher : BaseCodeIssueSearcher
    {
        /// <summary>
        /// Score scale: complexity is clamped to SmellMaxComplexity and mapped linearly from
        /// SmellStartingScore up to SmellStartingScore plus SmellMaxScore.
        /// </summary>
        const double SmellMaxScore = 100;
        const double SmellStartingScore = 0;
        const double SmellMaxComplexity = 1600;

        /// <summary>
        /// All thresholds are compared with strict greater-than, so a complexity of exactly 800
        /// does not smell and exactly 400 gives Warning rather than Error.
        /// </summary>
        const int ComplexMethodSmell = 800;
        const int ComplexMethodError = 400;
        const int ComplexMethodWarning = 200;
        const int ComplexMethodHint = 100;

        /// <summary>
        /// Tested from the highest threshold down, so each complexity gets the most severe level it
        /// exceeds; 100 or less gives None.
        /// </summary>
        CodeIssueType GetIssueType(Member member, int complexity)
        {
            if (complexity > ComplexMethodError)
                return CodeIssueType.Error;
            if (complexity > ComplexMethodWarning)
                return CodeIssueType.Warning;
            if (complexity > ComplexMethodHint)
                return CodeIssueType.Hint;
            return CodeIssueType.None;
        }

        bool MemberSmells(Member member, int complexity)
        {
            return complexity > ComplexMethodSmell;
        }

        /// <summary>
        /// Example: complexity 1000 gives 100 * 1000 / 1600 = 62.5, and 2000 is clamped to 1600 and
        /// gives 100. Because only complexities above 800 reach this method, reported scores lie
        /// above 50.
        /// </summary>
        double GetMemberSmellScore(Member member, int complexity)
        {
            return SmellStartingScore + ((SmellMaxScore * Math.Min(complexity, SmellMaxComplexity)) / SmellMaxComplexity);
        }

        public override void CheckCodeIssues(CheckCodeIssuesEventArgs ea)
        {
            LanguageElement root = ea.Scope as LanguageElement;
            if (root == null)
                return;
            
            SourceFile sourceFile = root as SourceFile;
            // Only an open source file is analyzed; a scope that is not a SourceFile passes this
            // check.
            if (sourceFile != null && sourceFile.IsOpened == false)
                return;

            ElementEnumerable typeElements = new ElementEnumerable(root, typeof(TypeDeclaration), true);

            foreach (TypeDeclaration typeDeclaration in typeElements)
            {
                foreach (Member member in typeDeclaration.AllMembers)
                {
                    if (member.IsFakeNode)
                        continue;
                    // InitializeComponent methods are excluded whatever their complexity.
                    if (IsInitializeComponent(member))
                        continue;

                    int memberComplexity = member.GetMaintenanceComplexity();
                    if (MemberSmells(member, memberComplexity))
                    {
                        double smellScore = GetMemberSmellScore(member, memberComplexity);
                        // The smell is anchored to the member's name range, not its whole body.
                        ea.AddSmell(member.NameRange, "Complex member", smellScore);
                    }
                }
            }
        }
    }
}
