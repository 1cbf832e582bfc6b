namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Tells handlers whether the calculation was started by the software or by the user.
    /// </summary>
    public enum CalculateOption
    {
        /// <summary>
        /// The software is performing a calculation to support filters or calculated attributes.
        /// </summary>
        AfterParse,

        /// <summary>
        /// A user requested the software perform a calculation.
        /// </summary>
        UserInvoked,
    }
}
