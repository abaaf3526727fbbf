/*
 * Holds a user's serializable UI preferences and several HTTP handlers and helpers that serve
 * files, logs, barcodes and converted HTML. CommProfile's constructor fills in a default for every
 * preference, so a freshly created profile never carries a null Finder, QFast or SignFavs
 * collection. LogHandler and FilesHandler both map the request's raw URL onto a path under
 * Sys.AppPath by cutting off the virtual-path prefix and turning slashes into backslashes. BarCode
 * renders either a linear barcode or a QR code, depending on whether the type parameter parses.
 * HtmlConverter picks its output format from a file extension and returns the bytes for download
 * or saving.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using Jil;
using velleno.Model;
using System.Collections.Generic;
using System.Web.Security;
namespace velleno
{
    /// <summary>
    /// 公共配置文件
    /// </summary>
    [Serializable]
    public class CommProfile
    {
        /// <summary> UI样式 </summary>
        public UiLayout UiLayout;
        /// <summary> 顶部导航栏是否已关闭 </summary>
        public bool TopBarClosed;
        /// <summary> 左边工具栏是否已关闭 </summary>
        public bool LeftBarClosed;
        /// <summary> 图标视图每页显示记录数 </summary>
        public int PagesizeInThumbnail;
        /// <summary> 总览视图每页显示记录数 </summary>
        public int PagesizeInOverview;
        /// <summary> 是否在编辑记录时显示字段扩展属性 </summary>
        public bool ShowAttrsInEditing;
        /// <summary> 缺省页面 </summary>
        public DefaultPage DefaultPage;
        /// <summary> 新建记录后的操作 </summary>
        public ActionAfterSaved AfterSaved;
        /// <summary> 辅助边栏显示元素及顺序 </summary>
        public SidebarLayout SidebarLayout;
        /// <summary> 自定义侧边栏设计源代码 </summary>
        public string SidebarSource;
        /// <summary> 首页显示元素及顺序 </summary>
        public HomeLayout HomeLayout;
        /// <summary> 自定义首页设计源代码 </summary>
        public string HomeSource;
        /// <summary> 移动端首页：简版或电脑版首页 </summary>
        public MobileHome MobileHome;
        /// <summary> 我的事物视图 </summary>
        public TransView TransView;
        /// <summary> 我的公告视图 </summary>
        public MsgsView MsgsView;
        /// <summary> 顶部快速查找 </summary>
        public TopbarSearch TopbarSearch;

        //
        // UI
        //

        /// <summary> 双击某行时的行为 </summary>
        public RecordOpera DblClickBehave;
        /// <summary> 系统备注 </summary>
        public string Memo;
        /// <summary> 最后跟新时间 </summary>
        public LastTimeSpan ShowUpdated;
        /// <summary> 快捷方式 </summary>
        public SerializableDictionary<int, Filter> Finder; // <TableId, Filter>
        /// <summary> 快捷搜索 </summary>
        public SerializableDictionary<int, QFast> QFast; // <TableId, QFast>
        /// <summary> 最后使用的快捷搜索 </summary>
        public int LastQFastTid;
        /// <summary> 所有模块快速搜索 </summary>
        public bool FilterInAll;
        /// <summary> 已记录的签章（签名和签章可以多存储几个备用） </summary>
        public List<SignItem> SignFavs;
        /// <summary> 默认的 AI 应用 </summary>
        public string DefaultAi;


        /// <summary>
        /// Sets defaults: automatic layout, 50 records per page in thumbnail view and 10 in
        /// overview, in-place open on double-click, and "today" as the last-updated span. The four
        /// view objects are created here, so callers can use them without null checks.
        /// </summary>
        public CommProfile()
        {
            UiLayout = velleno.UiLayout.Auto;
            TopBarClosed = false;
            LeftBarClosed = false;
            PagesizeInThumbnail = 50;
            PagesizeInOverview = 10;
            ShowAttrsInEditing = false;
            DefaultPage = new DefaultPage();
            AfterSaved = ActionAfterSaved.None;
            SidebarLayout = new SidebarLayout();
            SidebarSource = null;
            HomeLayout = new HomeLayout();
            HomeSource = null;
            // Both the transaction view and the message view start with 15 as their second
            // argument.
            TransView = new TransView( TransType.TodoTask, 15 );
            MsgsView = new MsgsView( MsgType.AllMsg, 15 );
            TopbarSearch = new TopbarSearch();

            DblClickBehave = RecordOpera.InPlaceOpen;
            Memo = "";
            ShowUpdated = LastTimeSpan.Today;
            Finder = new SerializableDictionary<int, Filter>();
            QFast = new SerializableDictionary<int, QFast>();
            // Starts at -1 rather than 0.
            LastQFastTid = -1;
            FilterInAll = false;
            SignFavs = new List<SignItem>();
        }
    }

    /// <summary>
    ///     签章收藏项
    /// </summary>
    [Serializable] public struct SignItem
    {
        /// <summary>
        /// Filled by Util.RanCode(5) in the constructor; a default(SignItem) leaves both ID and
        /// Data null.
        /// </summary>
        public string ID;
        public string Data;
        public SignItem( string data )
        {
            // Each new item gets its own generated ID, so two signatures with identical Data are
            // still stored as separate entries.
            ID = Util.RanCode( 5 );
            Data = data;
        }
    }

    /// <summary>
    /// 缺省页面
    /// </summary>
    [Serializable]
    public class DefaultPage
    {
        /// <summary> 缺省页面类型 </summary>
        public DefaultPageType PageType;
        /// <summary> 该缺省页面的参数；
        /// 当 PageType==CommonPage 时该参数为页面 URL，
        /// 否则为模板 ID，该 ID 与页面类型合起来才是指定的页面 </summary>
        public string Argument;

        /// <summary>
        /// Starts as CommonPage, so Argument is read as a page URL, here "home.aspx".
        /// </summary>
        public DefaultPage()
        {
            PageType = DefaultPageType.CommonPage;
            Argument = "home.aspx";
        }
    }

    /// <summary>
    ///     文件下载状态
    /// </summary>
    public class DownloadStatus
    {
        /// <summary>
        ///     文件网址
        /// </summary>
        public string Url;
        /// <summary>
        ///     下载后的文件位置
        /// </summary>
        public string DestFile;
        /// <summary>
        ///     文件尺寸，下载成功后为正，下载失败为 负值
        /// </summary>
        public long TotalSize;
        /// <summary>
        ///     已下载大小
        /// </summary>
        public long DownloadedSize;

        /// <summary>
        /// All zeros, so Status reports "0" (not started) until TotalSize is set.
        /// </summary>
        public DownloadStatus()
        {
            Url = null;
            DestFile = null;
            TotalSize = 0;
            DownloadedSize = 0;
        }

        /// <summary>
        ///     下载进度，-1 下载失败，0 尚未开始，1 下载完成，其他为已下载的百分比
        /// </summary>
        public string Status
        {
            // Checks run in order. A negative TotalSize means failure, zero means not started, and
            // equal sizes mean done. Anything else is a truncated percentage, for example 512 of
            // 2048 gives (int)(0.25*100) = "25%". A complete download returns "1" rather than
            // "100%".
            get
            {
                if ( TotalSize < 0 ) return "-1";
                if ( TotalSize == 0 ) return "0";
                if ( DownloadedSize == TotalSize ) return "1";
                return ( ( int ) ( ( float ) DownloadedSize / TotalSize * 100 ) ) + "%";
            }
        }
    }

    /// <summary>
    ///  日志下载获取处理程序；
    ///  仅管理员账户拥有足够的查看权限；
    /// </summary>
    public class LogHandler : IHttpHandler
    {
        /// <summary>
        /// The handler keeps no instance fields, so ASP.NET may reuse one instance across requests.
        /// </summary>
        public bool IsReusable => true;

        public void ProcessRequest( HttpContext context )
        {
            HttpResponse response = context.Response;

            // Permission is read through getFreshRolePower rather than a cached context. A
            // non-admin never reaches any file read.
            if ( Power.getFreshRolePower().SysAdmin )
            {
                // the path keeps its case (file names are case-sensitive on Linux); the application's path is the same length
                string file = Sys.AppPath + context.Request.RawUrl.Substring( Sys.VirtualPath.Length ).Replace( "/", @"\" );
                response.ContentType = "text/plain";
                response.Charset = "UTF-8";
                // The file is decoded with whatever encoding Util.GetEncoding reports, then
                // written out under the UTF-8 charset set above.
                string content = System.IO.File.ReadAllText( file, Util.GetEncoding( file ) );
                response.Write( content );
            }
            else
            {
                // Non-admins get a fixed HTML page with a login link built from Sys.VirtualPath,
                // not a status code.
                response.ContentType = "text/html";
                response.ContentEncoding = System.Text.Encoding.UTF8;
                response.Write( "<html><head><meta http-equiv='content-type' content='text/html;charset=UTF-8' /><title></title></head><body>"
                    + "<div style='text-align:center;color:#f00;margin:3em;font-size:10.5pt'>非管理员禁止查看日志！<br /><br /><a href='" + Sys.VirtualPath + "login.aspx'>立即登录</a></div></body></html>" );
            }
        }
    }

    /// <summary>
    ///     文件获取处理程序
    /// </summary>
    public class FilesHandler : IHttpHandler
    {
        public bool IsReusable => true;

        public void ProcessRequest( HttpContext context )
        {
            HttpRequest request = context.Request;
            HttpResponse response = context.Response;
            // The path is built from the raw URL after the virtual-path prefix, so for the moment
            // it still includes any query string.
            string file = Sys.AppPath + context.Request.RawUrl.Substring( Sys.VirtualPath.Length ).Replace( "/", @"\" );
            int idx = file.IndexOf( "?" );
            // Drops the query string, so "a.css?v=3" resolves to the file "a.css".
            if ( idx > -1 ) file = file.Substring( 0, idx );
            var fileInfo = new System.IO.FileInfo( file );

            // A missing file is answered with an HTML message body; the status code is left as set
            // by the pipeline.
            if ( !fileInfo.Exists )
            {
                response.ContentType = "text/html";
                response.ContentEncoding = System.Text.Encoding.UTF8;
                response.Write( "<html><head><meta http-equiv='content-type' content='text/html;charset=UTF-8' /><title></title></head><body>"
                    + "<div style='text-align:center;color:#f00;margin:3em;font-size:10.5pt'>找不到指定的文件！</div></body></html>" );
                return;
            }

            // 缓存
            DateTime lm = fileInfo.LastWriteTime, lmu = lm.ToUniversalTime();
            // Conditional GET: if the file's UTC write time is not later than the client's copy,
            // 304 is sent with no body.
            string ifModifiedSince = request.Headers["If-Modified-Since"];
            if ( !string.IsNullOrEmpty( ifModifiedSince ) )
            {
                try
                {
                    // The "r" pattern is RFC1123, the HTTP date form. A header that fails to parse
                    // throws, the throw is swallowed, and the full file is served instead.
                    DateTime dtim = DateTime.ParseExact( ifModifiedSince, "r", null );
                    if ( lmu <= dtim )
                    {
                        response.StatusCode = 304;
                        return;
                    }
                }
                catch
                {
                }
            }
            // Written only on the full-response path, in the same "r" format that the comparison
            // above parses.
            response.AddHeader( "Last-Modified", lmu.ToString( "r" ) );

            // 响应内容
            string format = MimeTypes.GetMimeType( file );

            // Every text type except text/html is relabelled text/plain, so a .css file comes back
            // as text/plain. The content is re-decoded and sent as UTF-8.
            if ( format.StartsWith( "text/", StringComparison.OrdinalIgnoreCase ) )
            {
                if ( !format.Equals( "text/html", StringComparison.OrdinalIgnoreCase ) ) format = "text/plain";
                response.ContentType = format;
                response.Charset = "UTF-8";
                string content = System.IO.File.ReadAllText( file, Util.GetEncoding( file ) );
                response.Write( content );
                return;
            }

            response.ContentType = format;
            // Non-text files are streamed straight from disk with TransmitFile, without being
            // loaded into memory.
            response.TransmitFile( file );
        }
    }

    /// <summary>
    /// zTree树的节点
    /// </summary>
    public struct zTreeNode
    {
        /// <summary> 节点名 </summary>
        public string name;
        /// <summary> 节点指向的URL </summary>
        public string url;
        /// <summary> 节点的其他JavaScript代码 </summary>
        public string click;
        /// <summary> 子节点 </summary>
        public List<zTreeNode> children;
        /// <summary> 节点是否处于伸展状态 </summary>
        public bool open;
        /// <summary> 节点的自定义图标类名 </summary>
        public string iconSkin;

        /// <summary>
        /// The lowercase field names match the node keys that zTree reads once the node is
        /// serialized. Initialising children lets nodes be appended at once, whereas
        /// default(zTreeNode) has children null.
        /// </summary>
        public zTreeNode( string title, string href )
        {
            name = title;
            url = href;
            click = null;
            open = false;
            iconSkin = null;
            children = new List<zTreeNode>();
        }
    }

    /// <summary>
    ///  条形码处理程序
    /// </summary>
    public class BarCode : IHttpHandler
    {
        /// <summary>
        /// Returns false, so each request gets its own handler instance.
        /// </summary>
        public bool IsReusable { get { return false; } }

        public void ProcessRequest( HttpContext context )
        {
            // The headers mark the image as already expired and uncacheable, so each request
            // renders afresh.
            context.Response.Buffer = true;
            context.Response.ExpiresAbsolute = DateTime.Now;
            context.Response.Expires = 0;
            context.Response.CacheControl = "no-cache";
            context.Response.AppendHeader( "Pragma", "No-Cache" );

            string text = context.Request["text"] ?? "";
            string type = context.Request["type"] ?? "";
            string stype = context.Request["size"] ?? "";
            BarCodeSize size;
            // An empty or unknown size falls back to medium, which both switches handle in their
            // default branch.
            if ( !Enum.TryParse( stype, true, out size ) ) size = BarCodeSize.medium;
            System.Drawing.Bitmap barCode = null;

            try
            {

                BarcodeLib.TYPE codeType;
                // If type names a BarcodeLib.TYPE member (case-insensitive), a linear barcode is
                // drawn. Any other value, including an empty one, produces a QR code.
                if ( Enum.TryParse( type, true, out codeType ) )
                {
                    // 条形码
                    int scale, height;

                    switch ( size )
                    {
                        case BarCodeSize.small:
                            scale = 1;
                            height = 18;
                            break;
                        case BarCodeSize.smaller:
                            scale = 1;
                            height = 28;
                            break;
                        case BarCodeSize.larger:
                            scale = 2;
                            height = 60;
                            break;
                        case BarCodeSize.large:
                            scale = 3;
                            height = 96;
                            break;
                        default:
                            scale = 2;
                            height = 40;
                            break;
                    }

                    bool label = context.Request.QueryString["label"] == "1";
                    // A label adds 15 pixels. For example, large with label=1 gives scale 3 and
                    // height 96+15 = 111.
                    if ( label ) height = height + 15;  //15 is the number of pixels allocated for the label

                    try
                    {
                        var img = BarcodeLib.Barcode.DoEncode( codeType, text, label, scale, height );
                        barCode = new System.Drawing.Bitmap( img );
                    }
                    catch
                    {
                        // An encoding failure, such as text invalid for the chosen symbology,
                        // yields the placeholder image instead of an error.
                        barCode = new System.Drawing.Bitmap( context.Server.MapPath( "~/images/noexpand.gif" ) );
                    }

                }
                else
                {
                    // 二维码
                    int pixelsPerModule;

                    switch ( size )
                    {
                        case BarCodeSize.small:
                            pixelsPerModule = 1;
                            break;
                        case BarCodeSize.smaller:
                            pixelsPerModule = 2;
                            break;
                        case BarCodeSize.larger:
                            pixelsPerModule = 4;
                            break;
                        case BarCodeSize.large:
                            pixelsPerModule = 6;
                            break;
                        default:
                            pixelsPerModule = 3;
                            break;
                    }

                    float ratio;
                    // An optional ratio scales the module size and rounds up. The default of 3
                    // with ratio 1.5 gives Math.Ceiling(4.5) = 5. A ratio that does not parse
                    // leaves the size unchanged.
                    if ( float.TryParse( context.Request["ratio"], out ratio ) )
                        pixelsPerModule = ( int ) Math.Ceiling( pixelsPerModule * ratio );

                    QRCoder.QRCodeData qrCode = null;
                    // ECC level Q. Text too long for a QR code leaves qrCode null and falls
                    // through to the placeholder image; other exceptions propagate.
                    try { qrCode = new QRCoder.QRCodeGenerator().CreateQrCode( text, QRCoder.QRCodeGenerator.ECCLevel.Q ); }
                    catch ( QRCoder.Exceptions.DataTooLongException ) { }
                    if ( qrCode != null )
                    {
                        // 设置主色为“暗夜烟雨”sass配色方案 $led的色值

                        barCode = new QRCoder.QRCode( qrCode ).GetGraphic( pixelsPerModule,
                                System.Drawing.Color.FromArgb( 40, 45, 64 ), System.Drawing.Color.White, true );
                    }
                    else
                        barCode = new System.Drawing.Bitmap( context.Server.MapPath( "~/images/noexpand.gif" ) );
                }

                // 保存到临时文件或者响应内容
                string file = context.Request["file"];
                // Without a file parameter the PNG is returned in the response. With one, it is
                // only written to disk and the response has no image body.
                if ( string.IsNullOrEmpty( file ) )
                {
                    using ( var ms = new System.IO.MemoryStream() )
                    {
                        barCode.Save( ms, System.Drawing.Imaging.ImageFormat.Png );
                        context.Response.BinaryWrite( ms.ToArray() );
                        context.Response.ContentType = "image/png";
                    }
                }
                else
                {
                    string tempDir = System.IO.Path.GetFullPath( Sys.AppPath + @"Temp\" );
                    string target = System.IO.Path.GetFullPath( tempDir + file + ".png" );
                    // Both paths are normalised by GetFullPath first. A name like "../x" resolves
                    // outside Temp, fails this prefix test and gets a 400.
                    if ( !target.StartsWith( tempDir, StringComparison.OrdinalIgnoreCase ) )
                    {
                        context.Response.StatusCode = 400;
                        return;
                    }
                    barCode.Save( target, System.Drawing.Imaging.ImageFormat.Png );
                }
            }
            finally
            {
                // Runs on every exit, including the early 400 return, so the bitmap is released
                // either way.
                if ( barCode != null ) barCode.Dispose();
            }
        }
    }

    /// <summary>
    ///     HTML转换器
    /// </summary>
    public class HtmlConverter
    {
        /// <summary>
        /// Not readonly: CreatDoc replaces embedded images in it. A later conversion on the same
        /// instance therefore sees the rewritten HTML.
        /// </summary>
        private string html;
        private readonly bool pdfSelectable;
        private readonly int pageWidth;

        public HtmlConverter( string strHtml, bool selectableInPdf, int width )
        {
            html = strHtml;
            pageWidth = width;
            pdfSelectable = selectableInPdf;
        }

        /// <summary>
        /// Renders the HTML string with ExpertPdf: an A4 page, bookmarks from h1/h2, page-break
        /// avoidance for images and text, embedded fonts, and normal compression plus JPEG
        /// compression level 3.
        /// </summary>
        private byte[] CreatPdf()
        {
            var pdfConverter = new ExpertPdf.HtmlToPdf.PdfConverter();

            pdfConverter.PageWidth = pageWidth;//PDF内容宽度;0,auto
            pdfConverter.PdfStandardSubset = ExpertPdf.HtmlToPdf.PdfStandardSubset.Full;
            pdfConverter.PdfFooterOptions.FooterText = "";
            pdfConverter.PdfHeaderOptions.DrawHeaderLine = false;
            pdfConverter.PdfFooterOptions.DrawFooterLine = false;//页脚分割线
            pdfConverter.PdfFooterOptions.PageNumberText = "";
            pdfConverter.PdfFooterOptions.ShowPageNumber = true;//显示页码
            //指定书签
            pdfConverter.PdfBookmarkOptions.TagNames = new[] { "h1", "h2" };
            //优化分页
            pdfConverter.OptimizePdfPageBreaks = true;
            //允许生成PDF图像的透明图层
            pdfConverter.TransparencyEnabled = true;
            pdfConverter.ScriptsEnabled = true;//启用客户端脚本
            pdfConverter.ScriptsEnabledInImage = false;//生成的图片 是否启用脚本执行
            pdfConverter.AvoidImageBreak = true;//避免图片跨页
            pdfConverter.AvoidTextBreak = true;//避免文本跨页
            pdfConverter.DrawBackColors = true;//绘制背景颜色
            pdfConverter.DrawBackground = true;//绘制背景图片
            pdfConverter.ConversionDelay = 1;//页面加载一秒后开始转换
            pdfConverter.NavigationTimeout = 90;//页面加载完成前最多等待90秒

            //设置文档页面属性
            pdfConverter.PdfDocumentOptions.PdfPageOrientation = pageWidth > 1050 ? ExpertPdf.HtmlToPdf.PDFPageOrientation.Landscape : ExpertPdf.HtmlToPdf.PDFPageOrientation.Portrait;
            pdfConverter.PdfDocumentOptions.PdfPageSize = ExpertPdf.HtmlToPdf.PdfPageSize.A4;
            pdfConverter.PdfDocumentOptions.BottomMargin = 24;
            pdfConverter.PdfDocumentOptions.TopMargin = 24;
            pdfConverter.PdfDocumentOptions.ShowHeader = false;
            pdfConverter.PdfDocumentOptions.ShowFooter = false;
            pdfConverter.PdfDocumentOptions.LeftMargin = 14;
            pdfConverter.PdfDocumentOptions.RightMargin = 10;
            // The top and bottom margins are assigned again here. The last assignment wins,
            // leaving both at 10 alongside left 14 and right 10.
            pdfConverter.PdfDocumentOptions.TopMargin = 10;
            pdfConverter.PdfDocumentOptions.BottomMargin = 10;
            pdfConverter.PdfDocumentOptions.LiveUrlsEnabled = true;//保留超链接
            pdfConverter.PdfDocumentOptions.AutoSizePdfPage = true;//自适应大小
            pdfConverter.PdfDocumentOptions.EmbedFonts = true;//嵌入字体
            // Only this setting comes from the constructor's selectable flag; the other options
            // are fixed.
            pdfConverter.PdfDocumentOptions.GenerateSelectablePdf = pdfSelectable;
            pdfConverter.PdfDocumentOptions.PdfCompressionLevel = ExpertPdf.HtmlToPdf.PdfCompressionLevel.Normal;

            //开启图片压缩
            pdfConverter.PdfDocumentOptions.JpegCompressionEnabled = true;
            pdfConverter.PdfDocumentOptions.JpegCompressionLevel = 3;

            byte[] pdfBytes = pdfConverter.GetPdfBytesFromHtmlString( html );
            return pdfBytes;
        }

        /// <summary>
        /// Only width, delay and timeout are set for images. The format comes from getBytes.
        /// </summary>
        private byte[] CreatImage( System.Drawing.Imaging.ImageFormat imgFormat )
        {
            var imgConverter = new ExpertPdf.HtmlToPdf.ImgConverter();
            imgConverter.PageWidth = pageWidth;
            imgConverter.ConversionDelay = 1;//页面加载一秒后开始转换
            imgConverter.NavigationTimeout = 90;//页面加载完成前最多等待90秒
            return imgConverter.GetImageBytesFromHtmlString( html, imgFormat );
        }

        private byte[] CreatDoc( string extName )
        {
            switch ( extName )
            {
                case ".docx":
                case ".xlsx":
                case ".doc":
                case ".xls":

                    // 先将 base64 图片转为实际图片存储
                    html = System.Text.RegularExpressions.Regex.Replace( html, @"\<img\s+src=""data:(?<mime>[a-zA-Z/]+);base64,(?<data>[a-zA-Z0-9/\+=]+)""",
                         m =>
                         {
                             string mime = m.Groups["mime"].Value;
                             string b64 = m.Groups["data"].Value;
                             byte[] imgData = Convert.FromBase64String( b64 );
                             string fileName = Util.RanCode( 4 ) + MimeTypes.GetExtNameByMime( mime );
                             string file = Sys.AppPath + @"\Temp\" + fileName;
                             System.IO.File.WriteAllBytes( file, imgData );
                             string url = Comm.getFullUrl( "Temp/" + fileName, true );
                             return "<img src=\"" + url + "\"";
                         }, System.Text.RegularExpressions.RegexOptions.IgnoreCase );

                    // 转为WORD格式
                    if ( extName == ".docx" )
                    {
                        using ( var ms = new System.IO.MemoryStream() )
                        {
                            // Creates the package in memory. If Create produced no main part, one
                            // is added with an empty body so that HtmlToOpenXml has a document to
                            // append to.
                            using ( var package = DocumentFormat.OpenXml.Packaging.WordprocessingDocument.Create( ms, DocumentFormat.OpenXml.WordprocessingDocumentType.Document ) )
                            {
                                DocumentFormat.OpenXml.Packaging.MainDocumentPart mainPart = package.MainDocumentPart;
                                if ( mainPart == null )
                                {
                                    mainPart = package.AddMainDocumentPart();
                                    new DocumentFormat.OpenXml.Wordprocessing.Document( new DocumentFormat.OpenXml.Wordprocessing.Body() ).Save( mainPart );
                                }

                                var converter = new HtmlToOpenXml.HtmlConverter( mainPart );
                                converter.ParseHtml( html );
                                mainPart.Document.Save();
                            }
                            // Read after the package's using block has disposed it, so the stream
                            // holds the fully written package.
                            return ms.ToArray();
                        }
                    }

                    // 强行转为EXCEL/WORD格式
                    return System.Text.Encoding.UTF8.GetBytes( html );

                // Reached only for ".htm" from getBytes. The HTML is returned unchanged, with no
                // image rewriting.
                default: // 保存为HTML的话就直接存储网页内容
                    return System.Text.Encoding.UTF8.GetBytes( html );
            }
        }

        /// <summary>
        /// 提供下载
        /// </summary>
        /// <param name="fileName">下载文件名，扩展名决定输出格式（.pdf .docx .htm .png 等）</param>
        public void DownloadAs( string fileName )
        {
            // Conversion happens before the response is cleared, so a conversion exception leaves
            // any earlier response output untouched.
            byte[] content = getBytes( fileName );

            HttpResponse Response = System.Web.HttpContext.Current.Response;
            Response.Clear();
            Response.AddHeader( "Content-Type", MimeTypes.GetMimeType( fileName ) );
            Response.AddHeader( "Content-Disposition", "attachment; filename=" + Util.ProcessFileName( fileName ) + "; size=" + content.Length );
            Response.BinaryWrite( content );
            // Flush is skipped when the server software string contains "UltiDev".
            if ( System.Web.HttpContext.Current.Request.ServerVariables["Server_SoftWare"].IndexOf( "UltiDev" ) == -1 ) Response.Flush();
        }

        public void SaveAs( string path )
        {
            // The extension of the target path picks the format, just as the download name does in
            // DownloadAs.
            byte[] content = getBytes( path );
            System.IO.File.WriteAllBytes( path, content );
        }

        public byte[] getBytes( string fileName )
        {
            // Matching is case-insensitive because the extension is lowercased; "Report.PDF" goes
            // to CreatPdf.
            string extName = System.IO.Path.GetExtension( fileName ).ToLower();

            switch ( extName )
            {
                case ".pdf":
                    return CreatPdf();
                case ".docx":
                case ".xlsx":
                case ".htm":
                case ".doc":
                case ".xls":

                    return CreatDoc( extName );


                case ".gif":
                    return CreatImage( System.Drawing.Imaging.ImageFormat.Gif );

                case ".jpg":
                case ".jpeg":
                    return CreatImage( System.Drawing.Imaging.ImageFormat.Jpeg );

                case ".png":
                    return CreatImage( System.Drawing.Imaging.ImageFormat.Png );

                case ".bmp":
                    return CreatImage( System.Drawing.Imaging.ImageFormat.Bmp );


                // Any other extension, ".html" included, falls back to a JPEG image of the page.
                default:
                    return CreatImage( System.Drawing.Imaging.ImageFormat.Jpeg );
            }
        }
    }

    /// <summary>
    /// 复选框必填验证器
    /// </summary>
    public class CheckBoxListRequiredValidator : System.Web.UI.WebControls.BaseValidator
    {
        /// <summary>
        /// Returning true skips the base check on the target control. That lets the validator point
        /// at a CheckBoxList.
        /// </summary>
        protected override bool ControlPropertiesValid() { return true; }
        protected override bool EvaluateIsValid() { return EvaluateIsChecked(); }

        protected bool EvaluateIsChecked()
        {
            // Looks the control up by ID through the validator's FindControl. Validation passes as
            // soon as any item is selected, and an empty list fails.
            var cbl = ( System.Web.UI.WebControls.CheckBoxList ) this.FindControl( ControlToValidate );

            foreach ( System.Web.UI.WebControls.ListItem li in cbl.Items )
                if ( li.Selected ) return true;
            return false;
        }

        protected override void OnPreRender( EventArgs e )
        {
            if ( this.EnableClientScript ) ClientScript();
            base.OnPreRender( e );
        }

        protected void ClientScript()
        {
            // Sets the client evaluation function name that the validation script calls. The
            // script block is registered under a fixed key per type, so it appears once per page
            // however many validators there are.
            Attributes["evaluationfunction"] = "cb_vefify";
            string function = "function cb_vefify(src){return hasSelected($f(src.id).controltovalidate);}";
            Page.ClientScript.RegisterClientScriptBlock( GetType(), "RBLScript", function, true );
        }
    }
}
