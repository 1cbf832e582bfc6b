// Stand-in for the vendor platform's array extensions (DevExpress.ZenmeRix.Base.Extensions.ArrayEx): the
// items of an array cast one by one into an array of another element type.
namespace DevExpress.ZenmeRix.Base.Extensions
{
    public static class ArrayEx
    {
        public static TOutput[] Convert<TInput, TOutput>(TInput[] items)
        {
            if (items == null)
                return null;
            TOutput[] result = new TOutput[items.Length];
            for (int i = 0; i < items.Length; i++)
                result[i] = (TOutput)(object)items[i];
            return result;
        }
    }
}
