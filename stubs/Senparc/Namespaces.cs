// Stand-in for namespaces of the Senparc WeChat SDK that the platform's files import (with `using`) but of which they
// call nothing: each holds one empty internal class so that the namespace exists.
namespace Senparc.NeuChar.Agents { internal static class NamespaceHolder { } }
namespace Senparc.Weixin.MessageHandlers { internal static class NamespaceHolder { } }
namespace Senparc.Weixin.MP.AdvancedAPIs.User { internal static class NamespaceHolder { } }
namespace Senparc.Weixin.MP.Helpers { internal static class NamespaceHolder { } }
namespace Senparc.Weixin.QY { internal static class NamespaceHolder { } }
namespace Senparc.Weixin.QY.Containers { internal static class NamespaceHolder { } }
namespace Senparc.Weixin.QY.Entities.Request { internal static class NamespaceHolder { } }
namespace Senparc.Weixin.Work.Helpers { internal static class NamespaceHolder { } }
