/*
 * Three animation settings: smooth, fast, or none.
 */
namespace DevExpress.SolriNex.Core
{
    public enum AnimationSpeed
    {
        Smooth,
        Fast,
        None
    }
}
