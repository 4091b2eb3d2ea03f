/*
 * Internal three-member enumeration: ShowDialog is 0, WriteLog 1 and Both 2.
 */
namespace fenmeVan
{
    internal enum KeepErrorMode
    {
        ShowDialog,
        WriteLog,
        Both
    }
}
