// Stand-in for the SQL Server profile provider that Web.config names for SQL Server mode (setup.aspx): System.Web's
// SqlProfileProvider, whose Mono version leaves a property never stored null where ASP.NET gives a new object of its
// class (an empty string), as the Access profile provider beside it does (the site reads PopHelper and the like so),
// and keeps a property that leaves the form to the provider as that provider does (Mono's would take XML, which
// PopHelper's and Favorites' dictionaries cannot take).
using System.Collections.Generic;
using System.Configuration;

namespace AccessProviders
{
    public class SqlProfileProvider : System.Web.Profile.SqlProfileProvider
    {
        public override SettingsPropertyValueCollection GetPropertyValues(SettingsContext context, SettingsPropertyCollection collection)
        {
            foreach (SettingsProperty p in collection) AccessProfileProvider.SerializeAs(p);
            var values = base.GetPropertyValues(context, collection);
            var stored = new HashSet<string>();
            foreach (SettingsPropertyValue v in values) if (v.SerializedValue != null) stored.Add(v.Name);
            AccessProfileProvider.NewObjects(values, stored);
            return values;
        }
    }
}
