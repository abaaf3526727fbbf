// Stand-in for Microsoft.Practices.EnterpriseLibrary.Data.GenericDatabase (Enterprise Library Data Access Block):
// a database behind any ADO.NET provider factory, parameter names taken as given.
using System.Data.Common;

namespace Microsoft.Practices.EnterpriseLibrary.Data
{
    public class GenericDatabase : Database
    {
        public GenericDatabase(string connectionString, DbProviderFactory dbProviderFactory)
            : base(connectionString, dbProviderFactory)
        {
        }
    }
}
