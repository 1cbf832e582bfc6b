// Namespaces that some files import but from which they use no type.
namespace DevExpress.ZenmeRix.Parser { }
