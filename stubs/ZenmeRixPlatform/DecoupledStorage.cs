// Stand-in for the vendor platform's settings-store contract (DevExpress.SolriNex.Common.IDecoupledStorage):
// 001's DecoupledStorage implements it; projects and solutions of 004 hand one out for their settings.
namespace DevExpress.SolriNex.Common
{
    public interface IDecoupledStorage
    {
        bool ReadBoolean(string section, string key, bool defaultValue);
        void WriteBoolean(string section, string key, bool value);
    }
}
