<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.popHelp" EnableViewStateMac="false" EnableEventValidation="false" Theme="" %>

<html>
<head>
    <title>气泡帮助</title>
</head>
<body>
    <form id="form1" runat="server" visible="false">
        
        <div id="home" runat="server">
            <p id="promptLogin" runat="server">欢迎使用本系统！</p>
            <p>在任何时候，可点击左侧栏的“动态帮助”来查看与当前操作相关的帮助信息。</p>
            <p>要扩大视区，请点击顶栏的<img src="images/l.gif" />或<img src="images/u.gif" style="margin-bottom:-1px" />图标以隐藏左侧栏或顶栏。</p>
            <p id="pmtLayout" runat="server"></p>
        </div>
        <div id="dir" runat="server">
        <p class="item">双击可打开目录。</p>
        <p class="item">可在要复制的项目上点“复制”按钮，再粘贴到其他位置。</p>
        <p class="item">如果是预选框架的图片字段，将自动在第一行放置框架，并将图片显示到框架内。</p>
        </div>
        <div id="datahome" runat="server">
            <p class="item">在搜索框中输入搜索关键字进行搜索。可设置限定范围，以使搜索更精确和快速。</p>
            <p class="item" id="p1" runat="server">要添加和设计模板，请进入“<a href="templets.aspx">设计中心</a>”；要录入和管理数据，请进入“<a href="templets.aspx?mode=DataAdmin"><%=velleno.Sys.DataCenterText %></a>”。</p>
        </div>
        <div id="detail" runat="server">
            <p>对于可以编辑的字段，可双击单元格就地编辑。</p>
        </div>
        <div id="templets" runat="server">
        <p class="item">本系统可以创建四种类型的模板。</p>
        <ol>
            <li>订阅模板：可以显示用户订阅的系统消息。</li>
            <li>公式模板：可以根据公式计算数据。</li>  
            <li>数据模板：只与“记录集模式”和“共享文件夹模式”配合使用，用于显示当前目录或共享文件夹下的数据。</li>
            <li>链接模板：可以自由填写内容，可用于显示公告或说明等内容，并可以链接到任意网址。</li>
        </ol>
        </div>
        <div id="dataadmin" runat="server">
            <p>在这里，会以树型样式显示可以进行数据录入操作的模板，选择一个后，将在右侧显示该模板中的所有数据。</p>
            <p class="item">数据中心的界面设置与设计中心的结构是基本相同的，不同之处在于它只用于进行数据管理，因此不能设计模板，也不能查看和设置模板的其他权限。</p>
            <p class="item">其目录权限设置等也仅限于和录入、查看数据相关的目录。</p>
            <p class="item">可进行查询、排序、添加、修改或删除记录。还可在查看详情视图中浏览目录中的数据。详情视图可使用设计中心“设计详细视图模板”中设计的自由排版界面。</p>
        </div>
        <div id="dataadmin_nodata" runat="server">
            <p class="item">当前没有可用于浏览或录入数据的模板！必须设计好相应的模板，才能进行数据查询或管理。</p>
            <p class="item" id="toTemplets" runat="server">请点此进入<a href="templets.aspx">设计中心</a>创建模板。</p>
        </div>
        <div id="edit" runat="server">
            <p>如果某个需要输入而其它人可能不清楚的字段，却一时找不到”气泡帮助“，那么在充分掌握了本系统的各种特性之后，可以在该字段里输入一点点说明或帮助文字，保存后大胆地借个气泡给他们，去说说他们所需要的一点点帮助吧。</p>
            <p>此外，还可以试试『气泡消息』功能。</p>
        </div>
        <div id="templet" runat="server">
            <p>在模板标题栏有两种采集栏，白色和红色的。只有白色的采集栏才会被系统保存进数据库。红色的是通过模板或其他方法写入的默认值，只用来给系统判断用的，比如某个新闻应该属于哪个目录等，所以你不需要亲自录入，系统会自动添加的。当然，你要是手贱写错了，那就最难办了，你只得崇山峻岭地去修正错误啦。 </p>
        </div>
        <div id="viewdata" runat="server">
        <p class="item">数据模板是和记录集模式及共享文件夹模式配合使用的。记录集模式用于得到经过查询后的数据，共享文件夹模式则是在授权之后的多个目录作为一个包含数据的目录来统一进行数据管理的。</p>
        <p>对于设计为数据模板的目录，在记录集模式下，会按照目录中每一条记录匹配模板的结果直接显示，单条记录时则是匹配并直接显示第一条记录的模板结果。在记录集模式下，文章型数据模板要点击标题才会显示正文。</p>
        <p>至于共享文件夹模式下文章型模板的处理，请参照在记录集模式下的处理方式。</p>
        <p>本系统提供了据以实现文章型样式的强大功能。</p>
        </div>
        <div id="advsearch" runat="server">
            <p>在这里，最多可同时设定五个条件来进行组合。对于每一个条件，需要选择一个字段，然后选择“等于”、“包含”等逻辑运算符，最后设定条件的值。</p>
            <p>单选按钮“并且”和“或者”，用来确定<span class="red">与上面的所有条件之间的组合关系</span>。</p>
            <p>设定条件时，会自动选中该条件前面的复选框。只有选中的的条件才会生效。</p>
        </div>
        <div id="buildchart" runat="server">
        </div>
        <div id="query" runat="server">
            <p>查询类型的字段，其值是按设定的条件从另一个模板中查出的：可以是符合条件的记录中某个字段的值、某个字段的统计值或记录数。浏览时自动得出，不需要录入。</p>
        </div>
        <div id="innerlink" runat="server">
            <p>勾选并设置链接后，在浏览数据时，此字段的值会显示为一个链接，点击该链接，将显示出符合链接设置的数据，或者转到指定的链接目标。</p>
        </div>
        <div id="formula" runat="server">
            <p class="item">公式类型字段，是在浏览时自动计算给定的公式而得到值的。在公式中，可以对某个或某几个字段进行计算，也可以使用SQL函数进行更复杂的处理。 <a href="#" id="aFunction" runat="server" onclick="return showHelp('Access');">点此查看函数介绍</a></p>
            <p class="item">如果公式设置错误，将导致无法显示此模板类型的任何数据。</p>
        </div>
        <div id="templetpower" runat="server">
            <p>对于不同用户，权限可各不相同，某用户看上去能编辑的域，对另一个用户可能只能浏览或什么权限也没有。</p>
            <p>在这儿不能设置不可见的模板域和模板组的权限，在“权限划分”页面设置。</p>
            <p>权限分为三种：不具备任何权限，即不能浏览；可以浏览；可以编辑。</p>
        </div>
        <div id="print" runat="server">
            <p class="item">建议先从浏览器的“文件”菜单进行“页面设置”之后再执行打印。</p>
            <p class="item"><span class="red">如果打印出来看不到表格边框线或图片</span>，请进入浏览器“工具”菜单下“Internet选项”，切换到“高级”，选中“打印背景颜色与图像”。之后再重新打印。</p>
        </div>
        <div id="remindDirPower" runat="server">
            <p>提醒您一下，如果您需要让其他人录入数据，要考虑到当他们添加一条记录时，可能需要选择一个有权写入或完全控制的目录才能保存。所以，可能的话，您应该至少选择或创建一个目录并为他们赋予写入或完全控制权限。</p>
        </div>
        <div id="users" runat="server">
            <p>只有可以浏览的用户才会被列出来。到待创建的目录，到“<a href="templets.aspx#pa2">权限划分</a>”<span class="green">⇒</span>在权限树的目录上点右键<span class="green"> ⇒</span><span id="dir2">前往目录设定</span><span class="green"> ⇒</span>赋予浏览权限。选择“浏览”即可，至于编辑、添加、删除、打印，又想让目录管理员怎样就怎样，根据业务需要设置吧。<span class="red">顺便一提，如果用户属于某个用户组，那么可以让这个用户组可以浏览该目录，而不是赋予每个用户都浏览的权限。</span></p>
            <p>用户收到消息后，会在右下角显示图标，供他们自行操作。</p>
        </div>
        <div id="dirPower" runat="server">
            <p>目录权限只是控制用户是否可在其中添加数据或建立子目录等，至于可添加哪些模板类型的数据，对目录中的数据有什么权限，是由模板权限来决定的。</p>
        </div>
        <div id="FirstIden" runat="server">
            <p>主标识，用于设置可作为每条记录的名称的字段。设置后，在缩略图下方等处将显示该字段的值。</p>
        </div>
        <div id="SecondIden" runat="server">
            <p>副标识，类似于文章副标题的作用。当没有图片字段被列入预览时，在缩略视图的图框中会显示副标识字段的内容。</p>
        </div>
        <div id="Login" runat="server">
            <p>初始密码为“<span class="red" id="initpwd" runat="server"></span>”，请登录后修改为自己易记的密码。</p>
        </div>
        <div id="Import" runat="server">
            <p><b class="red">应谨慎使用导入到模式</b>，所有相关的公式字段，自动编号字段，选择来源的关系可能会被丢失或无效。最关键的是一旦操作失误，将无法撤销，或匆忙之间恢复备份，造成无法恢复的灾难性后果（因为客户端的交互频率较高，而ftp方式备份数据库一般则只有定时进行，广而告之）。所以，已经建立关联关系的目录，不推荐使用此操作。</p>
            <p>要采用该功能，应当首先从其他数据库中导出或创建符合条件的数据。</p>
        </div>
        <div id="SecLevel" runat="server">
            <p>浏览权限级别是和数据的保密级别相关联的，用户只能看到保密级别不高于其浏览权限级别的内容（但如果对其有编辑权限则不受此限）。</p>
            <p>如，某用户浏览权限级别为一级，那么他可以看到保密级别为零级或一级的记录，而不能看到二级以上的记录（或字段）。</p>
            <p>可勾选“仅允许浏览符合条件的记录”，用指定的条件来限制用户可浏览的范围。</p>
        </div>
        <div id="DateFormat" runat="server">
            <p>时间字符串，用于确定生成编号时，时间部份如何取值。如，设置“yyMMdd”将会得到由当时的年月日各两位数字组成的一串字符。</p>
            <p>请<a href="http://msdn.microsoft.com/zh-cn/library/8kb3ddd4(v=VS.90).aspx" target="_blank">点击此处</a>查看关于该主题的更多说明。</p>
        </div>
        <div id="CondVar" runat="server">
            <p>在条件中使用的变量，在执行搜索时会替换为当时情况下合适的值。比如，设置条件“[创建人]”等于“$UserName$”，并保存为过滤器，那么当某个用户打开该过滤器时，将只能看到由他自己添加的记录。</p>
        </div>
        <div id="RelatedQuery" runat="server">
            <p>查询，是用以筛选某种数据的一组条件设置。使用查询，可以从指定的数据源中筛选出符合条件的记录。</p>
            <p>概要视图和详情视图的自由排版中使用共享的查询定义，要添加和查看查询设置，请进入详情视图自由排版界面。</p>
        </div>
        <div id="AddTo" runat="server">
            <p class="item">“添加到…”的功能，用于将当前指定范围内的记录，添加到另一个模板中，形成一批新记录。比如，可将当前选中的产品，添加到『订单明细』中，作为某个订单所订购的产品。</p>
            <p class="item">点击“添加”按钮后，将进入编辑界面，录入相关字段内容并保存后，会打开新添加的记录的表格视图，此时，可对其逐一检查和修改。</p>
        </div>
        <div id="numberformat" runat="server">
            <p>可以使用自定义的格式字符串，来让数值按自己想要的格式进行显示。详见：<a href="http://msdn.microsoft.com/zh-cn/library/0c899ak8.aspx" target="_blank">自定义数字格式字符串</a>。</p>
        </div>
        <div id="Colleague" runat="server"><p id="subDirectly" runat="server"></p></div>
        <div id="HideTemplet" runat="server"><asp:Literal ID="dataCenter" runat="server" /></div>
        <div id="infoAudit" runat="server"><asp:Label ID="infoText" runat="server" /></div>
        <div id="cldInitDate" runat="server"></div>
        <div id="ContainMode" runat="server">
            <p>“包含”按文字的一部分查找：字段的值含有所设的文字即为符合；“始于”要求以该文字开头，“止于”要求以该文字结尾。要求完全相同时，请选择“等于”。</p>
        </div>
        <div id="autoComplete" runat="server">
            <p>启用输入提示后，录入此字段时会从所选模板的字段中列出相符的值供选择，可用条件限定列出哪些记录。</p>
            <p>勾选“自动填充”时，选中的来源记录中的值会自动填入本字段；勾选“限定在数据源内”时，只能填写数据源中有的值。</p>
        </div>
        <div id="FieldAdded" runat="server">
            <p>字段已添加。本模板设有默认的详情版式或编辑版式，新字段不会自动出现在这些版式中，如需要，请在“版式管理”中把它排入版式。</p>
        </div>
        <div id="aboutDirPower" runat="server">
            <p>先在左侧选择一个角色（或匿名用户），再为其选择对该目录的权限：浏览、写入或完全控制。勾选“应用于所有下级目录”时，下级目录也设为同样的权限。</p>
            <p>目录权限只决定能否在目录中浏览、添加数据或建立子目录，对其中数据的具体权限由模板权限决定。</p>
        </div>
        <div id="freeLayout" runat="server">
            <p>自由版式可以像编辑文档一样排列字段：字段以“[字段名,…]”的标记放在版式中，浏览详情时会显示为该记录中的值。</p>
        </div>
        <div id="rows" runat="server">
            <p>在这里可一次录入多条记录：点击单元格即可输入；“新行”添加空行，点击行号选中行后可插入或删除行，“填充”将第一行（或选中的行）的值填入下面各行的空单元格。</p>
            <p>填写完毕后点击“保存”，全空的行不会保存。</p>
        </div>
        <div id="EditRow" runat="server">
            <p>正在表格中修改记录，改完后请点击“保存”，否则修改不会保存。</p>
        </div>
        <div id="saveTableLayout" runat="server">
            <p>已切换搜索栏。要让当前版式以后打开时也使用这个搜索栏，请在“版式”菜单中点击“保存”（或“保存为…”另存为新的版式）。</p>
        </div>
        <div id="sidebar" runat="server">
            <p>在这里设定左侧栏的布局：点击预览区中的版块可将其移到候选区，点击候选区中的版块可将其移回左侧栏。设好后点击“保存”或“另存为”。</p>
        </div>
        <div id="templets_m" runat="server">
            <p>点击模板会列出可对它进行的操作，如“打开”（查看其数据）和“添加”（录入新记录）。</p>
        </div>
        <div id="table_m" runat="server">
            <p>表格较宽时，可左右滑动查看其他列。</p>
        </div>
        <div id="noTemplets" runat="server">
            <p>当前目录中还没有模板。可点击“新建模板”创建一个，或点击“导入模板”导入已有的模板。</p>
        </div>
        <div id="addFlow" runat="server">
            <p>进入“设计中心”，选中要使用流程的模板，点击菜单中的“工作流”，在流程页面中添加各个步骤并指定每一步的处理者，保存后即可发起流程。</p>
        </div>
        <div id="anonyUser" runat="server">
            <p>匿名用户是没有登录而访问过本系统的访客，系统为每个这样的访客保存其个人设置，因此计为一个匿名用户。</p>
        </div>
    </form>
</body>
</html>
