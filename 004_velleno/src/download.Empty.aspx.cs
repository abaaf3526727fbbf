using System.Web;

public partial class download
{
}
