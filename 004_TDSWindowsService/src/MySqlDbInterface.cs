/*
 * Lets an entity report the MySqlDbType of its current member.
 */
using MySql.Data.MySqlClient;

namespace TDS_WindowsService
{
    public interface MySqlDbInterface
    {
        MySqlDbType CurrObjMySqlDbType();
    }
}
