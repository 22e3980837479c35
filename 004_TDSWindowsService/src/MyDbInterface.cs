/*
 * Exposes the current member's value and name, plus the entity's table name.
 */
namespace TDS_WindowsService
{
    public interface MyDbInterface
    {
        object CurrObjVal();
        object GetObjName();
        string GetTableName();
    }
}
