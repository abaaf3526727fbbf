/*
 * Renders chart data held in session state as a JPEG image written directly to the response. The
 * query string names the session entry, a DataTable with "val" and "cat" columns, and picks a
 * type: "0" for a bar chart, "1" for a bar chart with a cumulative percentage line. Page_Load
 * validates the request and dispatches to sendChart, which sizes the bitmap from the row count and
 * picks one of three bar layouts from the sign of the values. Every failure is reported through
 * sendErr, which also writes a JPEG, so the client always receives an image. The session entry is
 * removed after each request, so each chart can be fetched only once.
 */
using System;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Xml.Linq;
using System.Drawing;
using System.Drawing.Imaging;
using Drawing2D = System.Drawing.Drawing2D;
using Point = System.Drawing.Point;

namespace velleno
{
    public partial class getChart : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// Set from the query string in Page_Load before sendChart runs; sendChart reads the
        /// DataTable under this key.
        /// </summary>
        private string sessionName;
        protected void Page_Load(object sender, EventArgs e)
        {
            string type = Request.QueryString["type"];
            sessionName = Request.QueryString["session"];
            if (string.IsNullOrEmpty(sessionName))
            {
                // sendErr writes an image and does not stop the request, so execution still
                // reaches Response.End below.
                sendErr("参数错误！");
            }
            else
            {
                if (type == "0" ||type=="1")//输出普通图
                {
                    sendChart(type);
                }
                else
                {
                    sendErr("图表参数错误！");

                }
                // Runs after both success and error, so a second request with the same session
                // name finds no table and gets the "session lost" error image.
                Session.Remove(sessionName);
            }
            // Ends the response so nothing beyond the image bytes is written after the JPEG.
            Response.End();
        }
        public void sendChart(string type="0")
        {
            // The table must hold a numeric "val" column and a "cat" column; both are read by name
            // for every drawn row.
            DataTable dt = (DataTable)Session[sessionName];

            if (dt == null) { sendErr("会话变量丢失，请重新登录后再试！"); return; }
            if (dt.Rows.Count < 1) { sendErr("没有有效的数据可供生成图表！"); return; }
            double maxv = Convert.ToDouble(dt.Compute("max(val)", ""));
            double minv = Convert.ToDouble(dt.Compute("min(val)", ""));
            // Stops when the largest and smallest values both lie within 0.01 of zero, because
            // every bar length divides by maxv, |minv| or their sum.
            if (Math.Abs(maxv) < 0.01 && Math.Abs( minv )< 0.01) { sendErr("各个分类统计项的值均为零或约等于零，无法生成图表！");return; }

            // Number of intervals on the left axis, so the tick loops draw mainRowCnt + 1 marks,
            // from zero up to the full value.
            int mainRowCnt = 5;


            int rectMax = 100;  //最多能输出多少记录

            // Only the first rectCnt rows in table order are drawn; the table is not sorted here.
            int rectCnt = Math.Min(rectMax, dt.Rows.Count);

            int rectWidth;
            int rectSpace;
            // More bars give narrower cells. For example, 8 rows fall in the "> 5" band: 20 + 33 =
            // 53 pixels per cell.
            if (rectCnt > 24)
            {
                rectWidth = 14;
                rectSpace = 25;
            }
            else if (rectCnt > 17)
            {
                rectWidth = 16;
                rectSpace = 27;
            }
            else if (rectCnt > 10)
            {
                rectWidth = 18;
                rectSpace = 30;
            }
            else if (rectCnt > 5)
            {
                rectWidth = 20;
                rectSpace = 33;
            }
            else
            {
                rectWidth = 22;
                rectSpace = 36;
            }
            // Also the x position of the left axis; every bar position is measured from it.
            int edgeWidth = 40;//图像左右两侧留出的空间

            // Top and bottom margin, so the plot area is height - 2 * log pixels tall (216 when
            // height is 300).
            int log = 42;//图表上下两侧留出的空间

            int width;//绘图工作区的宽度（按矩形的宽度和间隔确定）
            if (type == "1")
            {
                // The Pareto chart reserves edgeWidth on both sides, leaving room for the
                // right-hand percentage axis at width - edgeWidth.
                width = rectCnt * (rectWidth + rectSpace) + 2 * edgeWidth;
            }
            else
            {
                // With 8 rows: 8 * 53 + 40 + 20 = 484. The last bar ends at edgeWidth + rectCnt *
                // cell, and the extra rectWidth pads the right side.
                width = rectCnt * (rectWidth + rectSpace) + edgeWidth+rectWidth;
            }
            // Small row counts are widened to at least 360. A Pareto chart with 3 rows (cell 58)
            // would be 254 wide; after widening, its right axis sits at 320 while the bars end at
            // 214.
            width = Math.Max(width, 360);

            int titleWidth = 70;//用来输出Y轴标签的空
            // Wide images get a taller plot: 484 gives 300, while 520 gives 360.
            int height=Convert.ToInt32(width > 510 ? 360 : 300);

            // The extra titleWidth columns to the right of width hold the X-axis title.
            Bitmap bitmap = new Bitmap(width + titleWidth, height);
            


            Graphics g = Graphics.FromImage(bitmap);
            // Set before drawing starts; a sendErr call later in this method sets the same content
            // type again.
            Response.ContentType = "image/jpeg";
            try
            {
                // Falls back to the first installed encoder if none reports the image/jpeg MIME
                // type.
                ImageCodecInfo ici = ImageCodecInfo.GetImageEncoders()[0];
                foreach (ImageCodecInfo x in ImageCodecInfo.GetImageEncoders())
                {
                    if (x.MimeType == "image/jpeg") { ici = x; break; }
                }
                System.Drawing.Imaging.EncoderParameters eps = new System.Drawing.Imaging.EncoderParameters();
                eps.Param[0] = new System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Quality, 96L);

                // JPEG has no transparency, so the whole canvas is painted white first.
                g.FillRectangle(new SolidBrush(Color.White), 0, 0, width + titleWidth, height);

                string YTitle = Request.QueryString["y"];
                string XTitle = Request.QueryString["x"];
                string chartTitle = Request.QueryString["chartTitle"];


                ///以下为输出柱状图或柱条图时所需的定义
                Drawing2D.ColorBlend colorBlend = new Drawing2D.ColorBlend();
                // The gradient runs horizontally across each bar from chocolate through a light
                // peach to maroon. The Brown/PeachPuff pair passed to each brush is replaced by
                // this blend.
                colorBlend.Colors = new Color[] { Color.Chocolate, Color.PeachPuff, Color.Maroon };
                colorBlend.Positions = new float[] { 0.0f, 0.45f, 1.0f };
                // fontSmall is sized in pixels; the other fonts use the default point unit.
                Font fontSmall = new Font("Tahoma", 10, GraphicsUnit.Pixel);
                Font fontBig = new Font("Tahoma", 8);


                SolidBrush blackbrush = new SolidBrush(Color.Black);
                Font fontTitleAxis = new Font("Tahoma", 8);
                SolidBrush britTitleAxis = new SolidBrush(Color.Navy);

                StringFormat titleF = new StringFormat();
                titleF.LineAlignment = StringAlignment.Center;
                titleF.Alignment = StringAlignment.Center;

                SolidBrush valbrush = new SolidBrush(Color.Blue);
                Font fontVal = new Font("Tahoma", 8);

                Pen pen1 = new Pen(Color.Black, 1.0F);
                Pen pen2= new Pen(Color.DarkSlateGray, 1.0F);

                // Y coordinate of the chart title. It stays at 1 (top) except in the all-negative
                // layout, where the top margin holds the axis.
                int bottomMore=1;

                //以上为输出柱状图或柱条图时所需的定义

                if (type == "0")   //绘制柱状图
                {

                    // First case: no negative values. The zero line is the bottom axis, and bars
                    // grow upward in proportion to maxv.
                    if (minv >= 0)
                    {
                        //首先绘制下方的横轴直线
                        g.DrawLine(pen1, edgeWidth, height - log, width, height - log);
                        //绘制左侧的纵轴直线
                        g.DrawLine(pen1, edgeWidth, log, edgeWidth, height - log);

                        for (int i = 0; i <= mainRowCnt; i++)
                        {
                            //绘制纵轴刻度线
                            int lineHeight = (int)Math.Round((double)(height - log - (mainRowCnt - i) * (float)(height - 2 * log) / mainRowCnt));
                            g.DrawLine(pen1, edgeWidth, lineHeight, edgeWidth + 3, lineHeight);


                            //纵轴刻度标签
                            string ytext = numToStr(maxv / mainRowCnt * i);
                            // Text is right-aligned against the axis by estimating 5 pixels per
                            // character, clamped at the left edge. The -5 roughly centres it on
                            // the tick.
                            g.DrawString(ytext, fontSmall, blackbrush, Math.Max(0, edgeWidth - 3 - ytext.Length * 5), (float)(height - log - i * (double)(height - 2 * log) / mainRowCnt - 5));

                        }
                        //绘制纵轴标题文字
                        g.DrawString(YTitle, fontTitleAxis, britTitleAxis, new Rectangle(2, 3, 60, log - 5), titleF);


                        for (int idy = 0; idy <= rectCnt -1 ; idy += 1)
                        {
                            
                            //计算矩形长度
                            int rectLength = Convert.ToInt32(Convert.ToDouble(dt.Rows[idy]["val"]) / maxv * (height - 2 * log));


                            // The first rectWidth pixels of each cell are left as a gap, and the
                            // filled bar is rectSpace wide.
                            int rectLeft=Convert .ToInt32 (edgeWidth + idy * (rectWidth + rectSpace) + rectWidth);  //矩形左侧边缘所在位置

                            //输出矩形
                            if (rectLength > 0)
                            {
                                
                                Rectangle rect = new Rectangle(rectLeft, height - log - rectLength, rectSpace, rectLength);
                                Drawing2D.LinearGradientBrush linearGradientBrush = new Drawing2D.LinearGradientBrush(rect, Color.Brown, Color.PeachPuff, Drawing2D.LinearGradientMode.Horizontal);
                                linearGradientBrush.InterpolationColors = colorBlend;
                                g.FillRectangle(linearGradientBrush, rect);
                                // A new brush is created per bar because its gradient is fitted to
                                // that bar's rectangle.
                                linearGradientBrush.Dispose();
                                g.DrawRectangle(pen2, rectLeft, height - log - rectLength, rectSpace, rectLength);
                            }

                            //输出矩形上方的数值标签
                            string val = numToStr(dt.Rows[idy]["val"]);
                            // With 15 or more bars, labels longer than 3 characters are moved 4
                            // pixels left to limit overlap with neighbours. The label sits 14
                            // pixels above the bar top.
                            g.DrawString(val, fontVal, valbrush, rectLeft - (rectCnt >= 15 && val.Length > 3 ? 4 : 0), height - log - rectLength-14);

                            //输出矩形下方的分类标签
                            string catVal = Convert.ToString(dt.Rows[idy]["cat"]);
                            // Category text is clipped to a box one cell wide and log tall below
                            // the axis, so long names wrap inside that box.
                            g.DrawString(catVal, fontBig, blackbrush, new RectangleF(rectLeft - 1, height - log + 2, rectWidth + rectSpace+2, log));
                        }


                        // The X-axis title goes in the extra titleWidth strip to the right of the
                        // plot.
                        g.DrawString(XTitle, fontTitleAxis, britTitleAxis, new RectangleF(width+5, height - log - 5, titleWidth -5, log));

                    }
                    else if (maxv < 0)
                    {

                        // Moves the chart title to the bottom strip, because the top margin now
                        // holds the category labels.
                        bottomMore = height-15;
                        //首先绘制上方的横轴直线
                        g.DrawLine(pen1, edgeWidth, log, width, log);
                        //绘制左侧的纵轴直线
                        g.DrawLine(pen1, edgeWidth, log, edgeWidth, height - log);

                        for (int idy = 0; idy <= mainRowCnt; idy += 1)
                        {
                            //绘制纵轴刻度线
                            int lineHeight = (int)Math.Round((double)(log +  idy * (float)(height - 2 * log) / mainRowCnt));
                            g.DrawLine(pen1, edgeWidth, lineHeight, edgeWidth + 3, lineHeight);


                            //纵轴刻度标签
                            string ytext = numToStr(Math.Abs(minv) / mainRowCnt *(-1)* idy );
                            g.DrawString(ytext, fontSmall, blackbrush, Math.Max(0, edgeWidth - 3 - ytext.Length * 5), lineHeight-5);

                        }
                        //绘制纵轴标题文字
                        g.DrawString(YTitle, fontTitleAxis, britTitleAxis, new Rectangle(2, NeedWrap(YTitle) ? 2 : log - 32, 60, log - 5), titleF);



                        for (int idy = 0; idy <= rectCnt - 1; idy += 1)
                        {
                            double absVal = Math.Abs(Convert.ToDouble(dt.Rows[idy]["val"]));

                            //计算矩形长度
                            int rectLength = Convert.ToInt32(absVal / Math.Abs(minv) * (height - 2 * log));

                            int rectLeft = Convert.ToInt32(edgeWidth + idy * (rectWidth + rectSpace) + rectWidth);  //矩形左侧边缘所在位置

                            //输出矩形
                            if (rectLength > 0)
                            {
                                
                                Rectangle rect = new Rectangle(rectLeft,log , rectSpace, rectLength);
                                Drawing2D.LinearGradientBrush linearGradientBrush = new Drawing2D.LinearGradientBrush(rect, Color.Brown, Color.PeachPuff, Drawing2D.LinearGradientMode.Horizontal);
                                linearGradientBrush.InterpolationColors = colorBlend;
                                g.FillRectangle(linearGradientBrush, rect);
                                linearGradientBrush.Dispose();
                                g.DrawRectangle(pen2, rectLeft, log, rectSpace, rectLength);
                            }

                            

                            //输出矩形上方的数值标签
                            string val = numToStr(dt.Rows[idy]["val"]);
                            // The value label sits 1 pixel below the lower end of the hanging bar.
                            g.DrawString(val, fontVal, valbrush, rectLeft - (rectCnt >= 15 && val.Length > 3 ? 4 : 0), log + rectLength+1);

                            //输出矩形下方的分类标签
                            string catVal = Convert.ToString(dt.Rows[idy]["cat"]);
                            // Category labels sit above the top axis: y = 2 when the text needs
                            // wrapping, otherwise log - 17.
                            g.DrawString(catVal, fontBig, blackbrush, new RectangleF(rectLeft - 1, NeedWrap(Convert.ToString(dt.Rows[idy]["cat"])) ? 2 : log - 17, rectWidth + rectSpace + 2, log - 3));
                        }


                        g.DrawString(XTitle, fontTitleAxis, britTitleAxis, new RectangleF(width + 5, log - 7, titleWidth - 5, log));
                    }
                    else
                    {
                        //首先绘制横轴直线
                        double totalminmax = maxv + Math.Abs(minv);
                        // With maxv 30, minv -10 and height 300: 42 + 216 * 30 / 40 = 204.
                        // Positive bars rise from there, and negative bars drop toward 258.
                        int lineHeight = Convert.ToInt32(Math.Round(log + (height - 2 * log) * (maxv / totalminmax)));
                        g.DrawLine(pen1, edgeWidth, lineHeight, width, lineHeight);
                        //绘制左侧的纵轴直线
                        g.DrawLine(pen1, edgeWidth, log, edgeWidth, height - log);

                        //输出0标签
                        g.DrawString("0", fontSmall, blackbrush, edgeWidth - 8, lineHeight - 5);

                        //输出最大值标签
                        g.DrawLine(pen1, edgeWidth, log, edgeWidth + 3, log);
                        // Uses Convert.ToString rather than numToStr, so these two labels use the
                        // default double formatting.
                        g.DrawString(Convert.ToString(maxv), fontSmall, blackbrush, Math.Max(0, edgeWidth - 3 - Convert.ToString(maxv).Length * 5), log - 5);

                        //输出最小值标签
                        g.DrawLine(pen1, edgeWidth, height - log, edgeWidth + 3, height - log);
                        g.DrawString(Convert.ToString(minv), fontSmall, blackbrush, Math.Max(0, edgeWidth - 3 - Convert.ToString(minv).Length * 5), height - log - 5);
                        
                        //绘制纵轴标题文字
                        g.DrawString(YTitle, fontTitleAxis, britTitleAxis, new Rectangle(2, 3, 60, log - 5), titleF);

                        




                        for (int idy = 0; idy <= rectCnt - 1; idy += 1)
                        {
                            double absVal = Math.Abs(Convert.ToDouble(dt.Rows[idy]["val"]));

                            //计算矩形长度
                            int rectLength = Convert.ToInt32(absVal / totalminmax * (height - 2 * log));

                            //输出矩形
                            int rectLeft = Convert.ToInt32(edgeWidth + idy * (rectWidth + rectSpace) + rectWidth);  //矩形左侧边缘所在位置


                            bool isNeg = Convert.ToDouble(dt.Rows[idy]["val"]) < 0;

                            if (rectLength > 0)
                            {
                                // Negative bars start at the zero line and extend down; positive
                                // bars end at it.
                                Rectangle rect = new Rectangle(rectLeft, isNeg ? lineHeight : lineHeight - rectLength, rectSpace, rectLength);
                                Drawing2D.LinearGradientBrush linearGradientBrush = new Drawing2D.LinearGradientBrush(rect, Color.Brown, Color.PeachPuff, Drawing2D.LinearGradientMode.Horizontal);
                                linearGradientBrush.InterpolationColors = colorBlend;
                                g.FillRectangle(linearGradientBrush, rect);
                                linearGradientBrush.Dispose();
                                g.DrawRectangle(pen2, rectLeft, isNeg ? lineHeight : lineHeight - rectLength, rectSpace, rectLength);

                            }
                            

                            //输出矩形上方的数值标签
                            string val = numToStr(dt.Rows[idy]["val"]);
                            if (isNeg)
                            {
                                // For negative bars the value goes below the bar and the category
                                // above the zero line, so neither collides with the bar.
                                g.DrawString(val, fontVal, valbrush, rectLeft - (rectCnt >= 15 && val.Length > 3 ? 4 : 0), lineHeight + rectLength + 1);
                                
                                //输出矩形下方的分类标签
                                string catVal =Convert.ToString(dt.Rows[idy]["cat"]);
                                // Wrapping category text starts log - 2 pixels above the zero
                                // line, while short text sits closer to it.
                                g.DrawString(catVal, fontBig, blackbrush, new RectangleF(rectLeft - 1, NeedWrap(Convert.ToString(dt.Rows[idy]["cat"])) ? lineHeight - log + 2 : lineHeight - log + 25, rectWidth + rectSpace + 2, log - 3));
                            }
                            else
                            {
                                g.DrawString(val, fontVal, valbrush, rectLeft - (rectCnt >= 15 && val.Length > 3 ? 4 : 0), lineHeight - rectLength - 14);
                                //输出矩形下方的分类标签
                                string catVal = Convert.ToString(dt.Rows[idy]["cat"]);
                                // For positive bars the category sits below the zero line, in a
                                // box 10 pixels taller than in the other layouts.
                                g.DrawString(catVal, fontBig, blackbrush, new RectangleF(rectLeft - 1, lineHeight + 2, rectWidth + rectSpace + 2, log + 10));
                            
                            }
                        }
                        // The X-axis title is aligned with the zero line in the right strip.
                        g.DrawString(XTitle, fontTitleAxis, britTitleAxis, new RectangleF(width + 5, lineHeight - 5, titleWidth - 5, log));
                    }

                }
                else if (type == "1")
                {
                    //绘制排列图
                    if (minv >= 0)
                    {
                        // The total includes every row of the table, not only the first rectCnt.
                        // With more than rectMax rows, the bars and the cumulative line are scaled
                        // against rows that are not drawn.
                        double sum = Convert.ToDouble(dt.Compute("sum(val)", ""));//计算val总和

                        // Pareto bars fill whole cells with no gap, so adjacent bars touch.
                        int rectCell = rectWidth + rectSpace;//单个矩形及间隔总宽

                        //首先绘制下方的横轴直线
                        
                        g.DrawLine(pen1, edgeWidth, height - log, width - edgeWidth, height - log);
                        //绘制左侧的纵轴直线
                        g.DrawLine(pen1, edgeWidth, log, edgeWidth, height - log);
                        //绘制右侧的纵轴直线
                        g.DrawLine(pen1, width - edgeWidth , log, width - edgeWidth, height - log);

                        for (int i = 0; i <= mainRowCnt; i++)
                        {

                            //绘制纵轴刻度线
                            int lineHeight = (int)Math.Round((double)(height - log - (mainRowCnt - i) * (float)(height - 2 * log) / mainRowCnt));
                            g.DrawLine(pen1, edgeWidth, lineHeight, edgeWidth + 3, lineHeight);


                            //纵轴刻度标签
                            string ytext = numToStr(sum / mainRowCnt * i);
                            g.DrawString(ytext, fontSmall, blackbrush, Math.Max(0, edgeWidth - 3 - ytext.Length * 5), (float)(height - log - i * (double)(height - 2 * log) / mainRowCnt - 5));

                            g.DrawLine(pen1,width - edgeWidth,lineHeight, width - edgeWidth-3, lineHeight);

                            // 100 / mainRowCnt is integer division: with 5 it gives 20, so the
                            // labels are 0, 20 ... 100. A count that does not divide 100 would
                            // leave the top label below 100.
                            ytext = numToStr(100 / mainRowCnt * i);
                            // The right-hand percentage labels are placed just right of the right
                            // axis, and kept inside the image width.
                            g.DrawString(ytext, fontSmall, blackbrush, Math.Min(width-ytext.Length * 5, width - edgeWidth + 2), (float)(height - log - i * (double)(height - 2 * log) / mainRowCnt - 6));
                        }
                        //绘制纵轴标题文字
                        g.DrawString(YTitle, fontTitleAxis, britTitleAxis, new Rectangle(2, 3, 60, log - 5), titleF);

                        // Unit marker drawn above the right-hand axis.
                        g.DrawString("(%)", fontTitleAxis, britTitleAxis,width- log, log - 17);


                        for (int idy = 0; idy <= rectCnt - 1; idy += 1)
                        {

                            //计算矩形长度
                            int rectLength = Convert.ToInt32(Convert.ToDouble(dt.Rows[idy]["val"]) / sum * (height - 2 * log));



                            int rectLeft = Convert.ToInt32(edgeWidth + idy * rectCell);  //矩形左侧边缘所在位置

                            //输出矩形
                            if (rectLength > 0)
                            {
                                
                                // Pareto bars are outlined only, with no gradient fill.
                                g.DrawRectangle(pen2, rectLeft, height - log - rectLength, rectCell, rectLength);
                            }

                            //输出矩形上方的数值标签
                            string val = numToStr(dt.Rows[idy]["val"]);
                            g.DrawString(val, fontVal, valbrush, rectLeft + 2, height - log - rectLength - 14);

                            //输出矩形下方的分类标签
                            string catVal = Convert.ToString(dt.Rows[idy]["cat"]);
                            g.DrawString(catVal, fontBig, blackbrush, new RectangleF(rectLeft-1,  height - log + 2, rectCell + 2, log));
                        }


                        g.DrawString(XTitle,fontTitleAxis, britTitleAxis, new RectangleF(width - edgeWidth+10, height - log-5,titleWidth,log));

                        // The cumulative line starts at the origin, the bottom of the left axis.
                        Point lastPoint=new Point(edgeWidth, height - log);
                        double csum=0;
                        
                        //绘制百分数折线
                        for (int i = 0; i <=rectCnt-1; i++)
                        {
                            csum += Convert.ToDouble(dt.Rows[i]["val"]);
                            // Each point sits at the right edge of bar i, at height csum / sum.
                            // For vals 60, 30, 10: 60%, 90%, 100%.
                            Point thisPoint=new Point ((i+1)*rectCell+edgeWidth,Convert .ToInt32( height - log - csum / sum * (height - 2 * log)));

                            g.DrawLine(pen2,lastPoint,thisPoint);
                            // The last point is not labelled; when all rows are drawn it is the
                            // 100% point at the top of the plot.
                            if (i < rectCnt - 1)
                            {
                                using (SolidBrush redBrush = new SolidBrush(Color.Red))
                                    g.DrawString(numToStr(csum / sum * 100), fontVal, redBrush, thisPoint.X + (i == 0 ? 2 : -18), thisPoint.Y - 16);
                            }
                            // A 4-pixel dot centred on each cumulative point.
                            g.FillEllipse(blackbrush, new Rectangle(thisPoint.X - 2, thisPoint.Y - 2, 4, 4));
                            lastPoint = thisPoint;

                        }
                    }
                    else
                    {
                        // sendErr writes the error image to the response stream; the chart
                        // title and the blank chart bitmap below are then skipped.
                        sendErr("无法生成包含负值的排列图！");
                    }
                }
                // Releases the drawing resources before the title step. The Graphics object and
                // bitmap are disposed in the finally block instead.
                fontSmall.Dispose(); fontBig.Dispose(); fontTitleAxis.Dispose(); fontVal.Dispose();
                pen1.Dispose(); pen2.Dispose(); blackbrush.Dispose(); britTitleAxis.Dispose(); valbrush.Dispose();
                // The finally block below still disposes the Graphics object and the bitmap on
                // this early return.
                if (type == "1" && minv < 0) return;
                // The title is anchored to the top of its box, and centred horizontally.
                titleF.LineAlignment = StringAlignment.Near;
                //输出图表标题
                using (Font titleFont = new Font("Arial", 9, FontStyle.Bold))
                using (SolidBrush titleBrush = new SolidBrush(ColorTranslator.FromHtml("#000033")))
                    g.DrawString(chartTitle, titleFont, titleBrush, new Rectangle(65, bottomMore, width - edgeWidth -5, log - 5), titleF);
                // Encodes with the chosen encoder at quality 96 straight into the response stream.
                bitmap.Save(Response.OutputStream, ici, eps);
            }
            finally
            {
                g.Dispose();
                bitmap.Dispose();
            }

        }

        /// <summary>
        /// Returns true when Util.CountCharsAsCHS reports more than 4 for the text. The
        /// negative-value layouts use this to choose label y positions.
        /// </summary>
        public bool NeedWrap(string str)
        {
            return Util.CountCharsAsCHS(str) > 4;
        }

        /// <summary>
        /// Writes a fixed 500x250 white JPEG with the message in red. Callers continue after it
        /// returns.
        /// </summary>
        public void sendErr(string msg)
        {
            int bitmapWidth = 500;
            int bitmapHeight = 250;

            Bitmap bitmap = new Bitmap(bitmapWidth, bitmapHeight);
            Graphics g = Graphics.FromImage(bitmap);
            Response.ContentType = "image/jpeg";
            ImageCodecInfo ici = ImageCodecInfo.GetImageEncoders()[0];
            foreach (ImageCodecInfo x in ImageCodecInfo.GetImageEncoders())
            {
                // Without a break, the last encoder with the JPEG MIME type is kept.
                if (x.MimeType == "image/jpeg") { ici = x; }
            }
            System.Drawing.Imaging.EncoderParameters eps = new System.Drawing.Imaging.EncoderParameters();
            eps.Param[0] = new System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Quality, 99L);

            g.FillRectangle(new SolidBrush(Color.White), 0, 0, bitmapWidth, bitmapHeight);
            // The message box starts at (60, 120) and wraps within bitmapWidth - 20 by
            // bitmapHeight - 65 pixels.
            g.DrawString(msg, new Font("Tahoma", 8), new SolidBrush(Color.Red), new RectangleF(60, 120, bitmapWidth - 20, bitmapHeight -65));
            // Quality 99 here, against 96 for charts.
            bitmap.Save(Response.OutputStream, ici, eps);
            g.Dispose();
            bitmap.Dispose();
        }
        #region 函数

        /// <summary>
        /// Formats a cell value or computed double for display. The value is first converted to
        /// decimal, so non-numeric input fails there before Comm.getDoubleTxt runs.
        /// </summary>
        public string numToStr(object obj)
        {
            string str;

            str =Comm . getDoubleTxt(Convert.ToDecimal(obj), new velleno.Model.NumberFormat(), false);

            return str;
        }
        #endregion
    }

}
