/*
 * Lets an entity report the SqlDbType of its current member.
 */
using System.Data;

namespace TDS_WindowsService
{
    public interface MsSqllDbInterface
    {
        SqlDbType CurrObjMsSqlDbType();
    }
}
