// Stand-in for SQL Server Compact's connection type, which is not served for this machine.
// modGlobal.zo_JLConnObj only declares a field of this type; no member of it is called.
namespace System.Data.SqlServerCe
{
    public class SqlCeConnection
    {
    }
}
