using System.Web;

public class download : PageBase
{
}
