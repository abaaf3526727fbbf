/*
 * Holds the shop's database work: it reads prices off item records, fills order e-mail templates,
 * keeps the discount rules and the pay and send ways, and stores, searches, updates and deletes
 * orders with their detail rows. Every method takes its Database from Sys.db and opens its own
 * command. The pay ways and send ways share the Pay_Send_Ways table, told apart by the Item
 * column. An order lives in two tables, Orders and OrderDetail, joined by the order ID. addOrder
 * writes both tables in one transaction, getOrders reads both back, and delOrder removes both.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Text.RegularExpressions;
using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Model;
namespace velleno
{
    /// <summary>
    /// Static helpers with no state of their own; every call goes through Sys.db.
    /// </summary>
    public static class eShop
    {

        /// <summary>
        /// Returns the item's price and its unit. The price column comes from the templet's
        /// PriceField, and the value is read from the item's Data dictionary, which is keyed by
        /// Field.
        /// </summary>
        public static KeyValuePair<double, string> getPrice(ObjItem objItem)
        {
            Templet templet = Templets.getTempletById(objItem.TempletId);
            Field priceField = Fields.getField(objItem.TempletId, templet.PriceField);
            object price;
            // If the item holds no value for the price field, the result is (0, ""). A null value
            // gives 0 with the field's unit.
            if (objItem.Data.TryGetValue(priceField, out price))
                return new KeyValuePair<double, string>(Convert.ToDouble(Util.ToNotNull(price, 0d)), Fields.getUnit(priceField));
            else
                return new KeyValuePair<double, string>(0, "");
        }


        /// <summary>
        /// Fills the $Name$ placeholders of an order e-mail with the order's values. The
        /// placeholders match without regard to case, and each pattern replaces every one of its
        /// occurrences.
        /// </summary>
        public static string processOrderEmailVars(string text, Order order)
        {
            text = Regex.Replace(text, @"\$PayWay\$", order.PayWay, RegexOptions.IgnoreCase);

            if (text.IndexOf("$PayComment$") > -1)
            {
                // A pay way no longer among the configured pay ways gives an empty comment.
                Sys.EShopSetting.PayWays.TryGetValue(order.PayWay, out string comment);
                // The pay-way comment is wrapped in a bordered, grey-backed div, so the template
                // gets HTML here and not plain text.
                comment = "<div style='border:1px #ddd solid;background:#f5f5f5;padding:2px'>" + comment + "</div>";

                text = Regex.Replace(text, @"\$PayComment\$", comment, RegexOptions.IgnoreCase);
            }



            // NeedInvoice becomes a yes or no word, not True or False.
            text = Regex.Replace(text, @"\$NeedInvoice\$", order.NeedInvoice ? "是" : "否", RegexOptions.IgnoreCase);
            text = Regex.Replace(text, @"\$InvoiceTitle\$", order.InvoiceTitle, RegexOptions.IgnoreCase);
            text = Regex.Replace(text, @"\$Address\$", order.Address, RegexOptions.IgnoreCase);
            text = Regex.Replace(text, @"\$Zip\$", order.Zip, RegexOptions.IgnoreCase);
            text = Regex.Replace(text, @"\$Contact\$", order.Contact, RegexOptions.IgnoreCase);
            text = Regex.Replace(text, @"\$Phone\$", order.Phone, RegexOptions.IgnoreCase);
            // The submit time uses a custom pattern of year, month, day, hour and minute with
            // literal characters between them; single M and d drop leading zeros.
            text = Regex.Replace(text, @"\$SubmitTime\$", order.SubmitTime.ToString("yyyy年M月d日HH时mm分"), RegexOptions.IgnoreCase);
            text = Regex.Replace(text, @"\$UserName\$", order.Submiter, RegexOptions.IgnoreCase);
            text = Regex.Replace(text, @"\$SendWay\$", order.SendWay, RegexOptions.IgnoreCase);
            // Amount is TotalPrice, not SumPrice, in the default number format.
            text = Regex.Replace(text, @"\$Amount\$", order.TotalPrice.ToString(), RegexOptions.IgnoreCase);
            text = Regex.Replace(text, @"\$OrderID\$", order.ID, RegexOptions.IgnoreCase);
            text = Regex.Replace(text, @"\$Comment\$", order.CustomComment, RegexOptions.IgnoreCase);
            text = Regex.Replace(text, @"\$Email\$", order.Email, RegexOptions.IgnoreCase);

            return text;
        }

        /// <summary>
        /// Sums SumPrice over all orders of one submitter. A null or empty name gives 0 without a
        /// query.
        /// </summary>
        public static double getSumOrderPrice(string userName)
        {
            Database db = Sys.db;
            if (string.IsNullOrEmpty(userName))
                return 0;
            using (DbCommand cmd = db.GetSqlStringCommand("select sum(SumPrice) from Orders where Submiter = @Submiter"))
            {
                db.AddInParameter(cmd, "Submiter", DbType.String, userName);
                // A user with no orders makes SUM return NULL, which arrives as DBNull and is
                // mapped to 0.
                if (Util.IsDbNullOrNull(db.ExecuteScalar(cmd)))
                    return 0;
                else
                    return Convert.ToDouble(db.ExecuteScalar(cmd));
            }
        }

        /// <summary>
        /// Loads every discount rule. CondOperator is stored as text, as addBusinessRule writes it,
        /// and parsed back to the enum, and a NULL Value1 or Value2 becomes "".
        /// </summary>
        public static List<BusinessRule> getBusinessRules()
        {
            Database db = Sys.db;
            List<BusinessRule> rules = new List<BusinessRule>();
            BusinessRule rule;
            using (IDataReader reader = db.ExecuteReader(CommandType.Text, "select * from BusinessRules"))
            {
                while (reader.Read())
                {
                    rule = new BusinessRule();
                    rule.RuleName = (string)reader["RuleName"];
                    rule.Basis = (string)reader["Basis"];
                    rule.CondOperator = (CondOperator)Enum.Parse(typeof(CondOperator), (string)reader["CondOperator"]);
                    rule.OperaChar = (string)reader["OperaChar"];
                    rule.OperaNum = Convert.ToDouble(reader["OperaNum"]);
                    rule.Value1 = Util.ToNotNull(reader["Value1"], "");
                    rule.Value2 = Util.ToNotNull(reader["Value2"], "");

                    rules.Add(rule);
                }
            }
            return rules;
        }
        /// <summary>
        /// Inserts one rule row. No check is made against an existing RuleName.
        /// </summary>
        public static void addBusinessRule(BusinessRule rule)
        {
            Database db = Sys.db;
            using (DbCommand cmd = db.GetSqlStringCommand("insert into BusinessRules (RuleName,Basis,CondOperator,Value1,Value2,OperaChar,OperaNum) values (@RuleName,@Basis,@CondOperator,@Value1,@Value2,@OperaChar,@OperaNum)"))
            {
                db.AddInParameter(cmd, "RuleName", DbType.String, rule.RuleName);
                db.AddInParameter(cmd, "Basis", DbType.String, rule.Basis);
                // The enum value is sent as a string parameter, so the column holds the member
                // name that getBusinessRules parses back.
                db.AddInParameter(cmd, "CondOperator", DbType.String, rule.CondOperator);


                db.AddInParameter(cmd, "Value1", DbType.String, rule.Value1);
                db.AddInParameter(cmd, "Value2", DbType.String, rule.Value2);
                // OperaChar is stored through ToString.
                db.AddInParameter(cmd, "OperaChar", DbType.String, rule.OperaChar.ToString());
                db.AddInParameter(cmd, "OperaNum", DbType.Double, rule.OperaNum);
                db.ExecuteNonQuery(cmd);
            }
        }
        /// <summary>
        /// Deletes by name, so every rule that shares the name is removed.
        /// </summary>
        public static void delBusinessRule(string ruleName)
        {
            Database db = Sys.db;
            using (DbCommand cmd = db.GetSqlStringCommand("delete from BusinessRules where RuleName = @RuleName"))
            {
                db.AddInParameter(cmd, "RuleName", DbType.String, ruleName);
                db.ExecuteNonQuery(cmd);
            }
        }

        /// <summary>
        /// Returns the pay ways as (ItemName, Comment) pairs in ID order, so they come out in
        /// insertion order. A NULL name or comment becomes "".
        /// </summary>
        public static List<KeyValuePair<string, string>> getPayWays()
        {
            Database db = Sys.db;
            string sql = "select * from Pay_Send_Ways where [Item] = 'PayWay' order by ID";
            List<KeyValuePair<string, string>> payways = new List<KeyValuePair<string, string>>();
            KeyValuePair<string, string> payway;
            using (IDataReader reader = db.ExecuteReader(CommandType.Text, sql))
            {
                while (reader.Read())
                {
                    payway = new KeyValuePair<string, string>(Util.ToNotNull(reader["ItemName"], ""), Util.ToNotNull(reader["Comment"], ""));
                    payways.Add(payway);
                }
            }
            return payways;
        }
        /// <summary>
        /// Adds a pay way row, tagged with Item = 'PayWay'. Key is the name and Value is the
        /// comment. Duplicate names are not rejected.
        /// </summary>
        public static void addPayWay(KeyValuePair<string, string> payway)
        {
            Database db = Sys.db;
            using (DbCommand cmd = db.GetSqlStringCommand("insert into Pay_Send_Ways ([Item],ItemName,Comment) values (@Item,@ItemName,@Comment)"))
            {
                db.AddInParameter(cmd, "Item", DbType.String, "PayWay");
                db.AddInParameter(cmd, "ItemName", DbType.String, payway.Key);
                db.AddInParameter(cmd, "Comment", DbType.String, payway.Value);
                db.ExecuteNonQuery(cmd);
            }
        }
        /// <summary>
        /// Removes every pay way row with this name. Send ways of the same name are left alone.
        /// </summary>
        public static void delPayWay(string payway)
        {
            Database db = Sys.db;
            using (DbCommand cmd = db.GetSqlStringCommand("delete from Pay_Send_Ways where [Item] = 'PayWay' and ItemName  = @ItemName"))
            {
                db.AddInParameter(cmd, "ItemName", DbType.String, payway);
                db.ExecuteNonQuery(cmd);
            }
        }

        /// <summary>
        /// Returns the send-way names in ID order. Send ways have no comment column.
        /// </summary>
        public static List<string> getSendWays()
        {
            Database db = Sys.db;
            string sql = "select * from Pay_Send_Ways where [Item] = 'SendWay' order by ID";
            List<string> sendways = new List<string>();
            using (IDataReader reader = db.ExecuteReader(CommandType.Text, sql))
            {
                while (reader.Read())
                {
                    sendways.Add(Util.ToNotNull(reader["ItemName"], ""));
                }
            }
            return sendways;
        }
        /// <summary>
        /// Adds a send way row tagged with Item = 'SendWay'. The Comment column is left out of the
        /// insert.
        /// </summary>
        public static void addSendWay(string sendway)
        {
            Database db = Sys.db;
            using (DbCommand cmd = db.GetSqlStringCommand("insert into Pay_Send_Ways ([Item],ItemName) values (@Item,@ItemName)"))
            {
                db.AddInParameter(cmd, "Item", DbType.String, "SendWay");
                db.AddInParameter(cmd, "ItemName", DbType.String, sendway);
                db.ExecuteNonQuery(cmd);
            }
        }
        /// <summary>
        /// Removes every send way row with this name. Pay ways are left alone.
        /// </summary>
        public static void delSendWay(string sendway)
        {
            Database db = Sys.db;
            using (DbCommand cmd = db.GetSqlStringCommand("delete from Pay_Send_Ways where [Item] = 'SendWay' and ItemName  = @ItemName"))
            {
                db.AddInParameter(cmd, "ItemName", DbType.String, sendway);
                db.ExecuteNonQuery(cmd);
            }
        }







        /// <summary>
        /// Writes an order and all its detail rows in one transaction. The header insert runs
        /// first, and the transaction is committed only after every item is written.
        /// </summary>
        public static void addOrder(Order order)
        {
            Database db = Sys.db;
            DbCommand cmd = db.GetSqlStringCommand("insert into Orders (ID,SumPrice,TotalPrice,BusinessMent,PriceUnit,SendWay,PayWay,NeedInvoice,InvoiceTitle,Address,Zip,Contact,Phone,Email,CustomComment,AdminComment,OrderStatus,SubmitTime,Submiter) values (@ID,@SumPrice,@TotalPrice,@BusinessMent,@PriceUnit,@SendWay,@PayWay,@NeedInvoice,@InvoiceTitle,@Address,@Zip,@Contact,@Phone,@Email,@CustomComment,@AdminComment,@OrderStatus,@SubmitTime,@Submiter)");
            db.AddInParameter(cmd, "ID", DbType.String, order.ID);

            db.AddInParameter(cmd, "SumPrice", DbType.Double, order.SumPrice);
            db.AddInParameter(cmd, "TotalPrice", DbType.Double, order.TotalPrice);
            // BusinessMent is stored as binary-serialized bytes. getOrders turns it back into a
            // NameValueCollection.
            db.AddInParameter(cmd, "BusinessMent", DbType.Binary, Util.BinSerialiaze(order.BusinessMent));
            db.AddInParameter(cmd, "PriceUnit", DbType.String, order.PriceUnit);
            db.AddInParameter(cmd, "SendWay", DbType.String, order.SendWay);
            db.AddInParameter(cmd, "PayWay", DbType.String, order.PayWay);
            db.AddInParameter(cmd, "NeedInvoice", DbType.Boolean, order.NeedInvoice);
            db.AddInParameter(cmd, "InvoiceTitle", DbType.String, order.InvoiceTitle);
            db.AddInParameter(cmd, "Address", DbType.String, order.Address);
            db.AddInParameter(cmd, "Zip", DbType.String, order.Zip);
            db.AddInParameter(cmd, "Contact", DbType.String, order.Contact);
            db.AddInParameter(cmd, "Phone", DbType.String, order.Phone);
            db.AddInParameter(cmd, "Email", DbType.String, order.Email);
            db.AddInParameter(cmd, "CustomComment", DbType.String, order.CustomComment);
            db.AddInParameter(cmd, "AdminComment", DbType.String, order.AdminComment);
            // The status enum is stored as its byte value.
            db.AddInParameter(cmd, "OrderStatus", DbType.Byte, (byte)order.OrderStatus);
            db.AddInParameter(cmd, "SubmitTime", DbType.DateTime, order.SubmitTime.ToString());
            db.AddInParameter(cmd, "Submiter", DbType.String, order.Submiter);


            using (DbConnection conn = db.CreateConnection())
            {
                conn.Open();
                // Both commands run on this transaction, so they share the connection opened here
                // rather than one Sys.db would open itself.
                DbTransaction tran = conn.BeginTransaction();
                // If the header insert affects no row, an exception is thrown before any detail
                // row is written, and Commit is never reached.
                if (db.ExecuteNonQuery(cmd, tran) == 0)
                    throw new Exception("数据库操作失败！");
                // The detail command is built once, with null-valued parameters, and only the
                // values change for each item. An order with no items commits just the header row.
                cmd = db.GetSqlStringCommand("insert into OrderDetail (OrderID,Tid,Rid,GoodsName,Amount,Price,Remark) values (@OrderID,@Tid,@Rid,@GoodsName,@Amount,@Price,@Remark)");
                db.AddInParameter(cmd, "OrderID", DbType.String, null);
                db.AddInParameter(cmd, "Tid", DbType.Int32, null);
                db.AddInParameter(cmd, "Rid", DbType.Int32, null);
                db.AddInParameter(cmd, "GoodsName", DbType.String, null);
                db.AddInParameter(cmd, "Amount", DbType.Int32, null);
                db.AddInParameter(cmd, "Price", DbType.Double, null);
                db.AddInParameter(cmd, "Remark", DbType.String, null);
                foreach (OrderItem item in order.OrderItems)
                {
                    // Parameters are looked up by the prefixed name, Comm.ParamPrefix plus the
                    // bare name. Each item's own OrderID is written here, not order.ID, so the
                    // items must already carry the order's ID.
                    cmd.Parameters[Comm.ParamPrefix + "OrderID"].Value = item.OrderID;
                    cmd.Parameters[Comm.ParamPrefix + "Tid"].Value = item.Tid;
                    cmd.Parameters[Comm.ParamPrefix + "Rid"].Value = item.Rid;
                    cmd.Parameters[Comm.ParamPrefix + "GoodsName"].Value = item.GoodsName;
                    cmd.Parameters[Comm.ParamPrefix + "Amount"].Value = item.Amount;
                    cmd.Parameters[Comm.ParamPrefix + "Price"].Value = item.Price;
                    // A null Remark is stored as "".
                    cmd.Parameters[Comm.ParamPrefix + "Remark"].Value = string.IsNullOrEmpty(item.Remark) ? "" : item.Remark;
                    db.ExecuteNonQuery(cmd, tran);
                }
                tran.Commit();
            }
        }



        /// <summary>
        /// Loads the records behind the cart's goods. It runs one query per templet, not one per
        /// good.
        /// </summary>
        public static List<ObjItem> getObjItemsOfCart(Cart cart)
        {
            List<ObjItem> items = new List<ObjItem>(cart.Goods.Count);
            Dictionary<int, string> groups = new Dictionary<int, string>();
            // Groups the record IDs by templet into comma lists. For example, goods (Tid 1, Rid
            // 5), (1, 7) and (2, 3) give {1: "5,7", 2: "3"}.
            foreach (var g in cart.Goods)
            {
                if (groups.ContainsKey(g.Tid))
                    groups[g.Tid] += "," + g.Rid.ToString();
                else
                    groups.Add(g.Tid, g.Rid.ToString());
            }

            Database db = Sys.db;
            DbCommand cmd = null;
            Templet templet;
            foreach (var g in groups)
            {
                templet = Templets.getTempletById(g.Key);
                // Goods whose templet no longer exists are skipped, so the result can be shorter
                // than the cart.
                if (templet != null)
                {
                    // The comma list becomes an IN clause. A Rid that appears twice in the cart
                    // still matches its row only once.
                    cmd = db.GetSqlStringCommand("select * from [" + templet.TableName + "] where ID in (" + g.Value + ")");
                    var fields = Data.LimitRead(templet, cmd, null);
                    // The flag passed on is true when LimitRead returned any fields.
                    items.AddRange(Data.getObjsInTemplet(templet.ID, cmd, fields.Count > 0 ? true : false));
                }
            }
            cmd?.Dispose();
            return items;
        }
        /// <summary>
        /// Counts orders whose status byte is 0. The (int) cast needs the provider to return
        /// count(*) as an Int32.
        /// </summary>
        public static int NewOrdersCount()
        {
            return (int)Sys.db.ExecuteScalar(CommandType.Text, "select count(*) from Orders where OrderStatus = " + ((byte)0).ToString());
        }
        /// <summary>
        /// Searches orders and returns (total match count, one page of orders with their items).
        /// Each enabled filter adds a condition and binds its parameters to the one command. The
        /// command is run first for the count and then again, with new text, for the page.
        /// </summary>
        public static KeyValuePair<int, List<Order>> getOrders(OrderSearchSetting setting)
        {
            Database db = Sys.db;
            string sql = "select * from Orders";
            List<string> conds = new List<string>();
            DbCommand cmd = db.GetSqlStringCommand(sql);
            if (setting.SpecificOrderID)
            {
                // Each condition joined below uses only parameters bound in the same branch, so
                // the count query and the page query can share the parameter set.
                conds.Add("ID=@ID");
                db.AddInParameter(cmd, "ID", DbType.String, setting.OrderID);
            }
            if (setting.InTimeSpan)
            {
                conds.Add("(SubmitTime between @T1 and @T2)");
                db.AddInParameter(cmd, "T1", DbType.DateTime, setting.StartTime.ToString());
                db.AddInParameter(cmd, "T2", DbType.DateTime, setting.EndTime.ToString());
            }
            if (setting.InTotalPriceRange)
            {
                conds.Add("(TotalPrice between @TotalPrice1 and @TotalPrice2)");
                db.AddInParameter(cmd, "TotalPrice1", DbType.Double, setting.MinTotalPrice);
                db.AddInParameter(cmd, "TotalPrice2", DbType.Double, setting.MaxTotalPrice);
            }
            if (setting.SpecificSubmiter)
            {
                conds.Add("Submiter = @Submiter");
                db.AddInParameter(cmd, "Submiter", DbType.String, setting.Submiter);
            }
            if (setting.SpecificStatus)
            {
                conds.Add("OrderStatus = @OrderStatus");
                db.AddInParameter(cmd, "OrderStatus", DbType.Byte, (byte)setting.Status);
            }

            if (setting.InOtherField)
            {
                // The keyword is passed through filterForLikeSQL and wrapped in %, so it matches
                // anywhere in the text. The same value is bound to nine named parameters, one per
                // column searched.
                string keyword = "%" + Util.filterForLikeSQL(setting.KeyWord) + "%";
                conds.Add("(SendWay like @SendWay or PayWay like @PayWay or InvoiceTitle like @InvoiceTitle or Address like @Address or Zip like @Zip or Phone like @Phone or Email like @Email or CustomComment like @CustomComment or AdminComment like @AdminComment)");
                db.AddInParameter(cmd, "SendWay", DbType.String, keyword);
                db.AddInParameter(cmd, "PayWay", DbType.String, keyword);
                db.AddInParameter(cmd, "InvoiceTitle", DbType.String, keyword);
                db.AddInParameter(cmd, "Address", DbType.String, keyword);
                db.AddInParameter(cmd, "Zip", DbType.String, keyword);
                db.AddInParameter(cmd, "Phone", DbType.String, keyword);
                db.AddInParameter(cmd, "Email", DbType.String, keyword);
                db.AddInParameter(cmd, "CustomComment", DbType.String, keyword);
                db.AddInParameter(cmd, "AdminComment", DbType.String, keyword);
            }


            // Joins the conditions with where and and. With an order ID and a status set, the text
            // becomes "select * from Orders where ID=@ID and OrderStatus = @OrderStatus".
            for (int i = 0; i < conds.Count; i++)
            {
                sql += (i == 0 ? " where " : " and ") + conds[i];
            }

            // The filtered query is wrapped in a derived table so the count uses the same
            // conditions.
            cmd.CommandText = "select count(*) from (" + sql + ") as x";
            int totalRecord = (int)db.ExecuteScalar(cmd);

            // The sort field goes into SQL text, so only a name of word characters is used.
            // Anything else, or nothing, falls back to SubmitTime.
            string orderby = string.IsNullOrEmpty(setting.SortField) || !Regex.IsMatch(setting.SortField, @"^\w+$") ? "SubmitTime" : setting.SortField;

            // DbHelper builds the page query from the filtered SQL, the total, the page size and
            // index, the sort column and ID. Its out value is discarded.
            cmd.CommandText = DbHelper.getCurPageSql(sql, totalRecord, setting.PageSize, setting.CurPageIndex, orderby, "ID", setting.SortDirection, out _);


            List<Order> orders = new List<Order>(setting.PageSize);
            using (IDataReader orderReader = db.ExecuteReader(cmd))
            {
                while (orderReader.Read())
                {
                    Order order = new Order();
                    // The direct casts expect these columns to be non-null. PriceUnit goes through
                    // AsText instead.
                    order.ID = (string)orderReader["ID"];
                    order.SumPrice = (double)orderReader["SumPrice"];
                    order.TotalPrice = (double)orderReader["TotalPrice"];
                    order.PriceUnit = orderReader["PriceUnit"].AsText();
                    order.SendWay = (string)orderReader["SendWay"];
                    order.PayWay = (string)orderReader["PayWay"];
                    order.NeedInvoice = (bool)orderReader["NeedInvoice"];
                    order.InvoiceTitle = (string)orderReader["InvoiceTitle"];
                    order.Zip = (string)orderReader["Zip"];
                    order.Address = (string)orderReader["Address"];
                    order.Contact = (string)orderReader["Contact"];
                    order.Phone = (string)orderReader["Phone"];
                    order.Email = (string)orderReader["Email"];
                    order.CustomComment = (string)orderReader["CustomComment"];
                    order.AdminComment = (string)orderReader["AdminComment"];
                    order.OrderStatus = (OrderStatus)(byte)orderReader["OrderStatus"];
                    order.SubmitTime = (DateTime)orderReader["SubmitTime"];
                    order.Submiter = (string)orderReader["Submiter"];
                    // A missing or unreadable blob yields null, which is replaced with an empty
                    // collection. OperaLog is handled the same way below, so callers can add to
                    // both without checking.
                    order.BusinessMent = Util.BinDeserialize<System.Collections.Specialized.NameValueCollection>(orderReader["BusinessMent"]);
                    if (order.BusinessMent == null)
                        order.BusinessMent = new System.Collections.Specialized.NameValueCollection();
                    order.OperaLog = Util.BinDeserialize<List<OrderLogItem>>(orderReader["OperaLog"]);
                    if (order.OperaLog == null)
                        order.OperaLog = new List<OrderLogItem>();

                    // A separate detail query runs for each order on the page, while the order
                    // reader is still open.
                    var orderitemCmd = db.GetSqlStringCommand("select * from OrderDetail where OrderID = @OrderID");
                    db.AddInParameter(orderitemCmd, "OrderID", DbType.String, order.ID);
                    using (IDataReader orderitemReader = db.ExecuteReader(orderitemCmd))
                    {
                        while (orderitemReader.Read())
                        {
                            OrderItem item = new OrderItem();
                            item.Amount = (int)orderitemReader["Amount"];
                            item.GoodsName = Util.ToNotNull(orderitemReader["GoodsName"], "");
                            item.OrderID = order.ID;
                            item.Price = (double)orderitemReader["Price"];
                            item.Rid = (int)orderitemReader["Rid"];
                            item.Tid = (int)orderitemReader["Tid"];
                            item.Remark = Util.ToNotNull(orderitemReader["Remark"], "");
                            order.OrderItems.Add(item);
                        }
                    }

                    orders.Add(order);
                }
            }
            // The list ends up in the reverse of the order the reader returned.
            orders.Reverse();
            return new KeyValuePair<int, List<Order>>(totalRecord, orders);
        }
        /// <summary>
        /// Replaces the order's item list with its rows from OrderDetail. Unlike getOrders, this
        /// leaves Remark unset.
        /// </summary>
        public static void FillOrderItems(Order order)
        {
            Database db = Sys.db;
            using (DbCommand itemCmd = db.GetSqlStringCommand("select * from OrderDetail where OrderID = @OrderID"))
            {
                db.AddInParameter(itemCmd, "OrderID", DbType.String, order.ID);
                order.OrderItems = new List<OrderItem>();
                using (IDataReader itemReader = db.ExecuteReader(itemCmd))
                {
                    while (itemReader.Read())
                    {
                        OrderItem item = new OrderItem();
                        item.Amount = (int)itemReader["Amount"];
                        item.GoodsName = Util.ToNotNull(itemReader["GoodsName"], "");
                        item.OrderID = order.ID;
                        item.Price = (double)itemReader["Price"];
                        item.Rid = (int)itemReader["Rid"];
                        item.Tid = (int)itemReader["Tid"];
                        order.OrderItems.Add(item);
                    }
                }
            }
        }


        /// <summary>
        /// Reuses getOrders with only the ID filter and a page of one. Returns null when no order
        /// has that ID.
        /// </summary>
        public static Order getOrderById(string orderId)
        {
            OrderSearchSetting setting = new OrderSearchSetting();
            setting.CurPageIndex = 0;
            setting.PageSize = 1;
            setting.SpecificOrderID = true;
            setting.OrderID = orderId;
            var pair = getOrders(setting);
            if (pair.Value.Count > 0)
                return pair.Value[0];
            else
                return null;
        }
        /// <summary>
        /// Saves a new admin comment and status and logs what changed. The stored order is read
        /// first so each new value can be compared with the old one.
        /// </summary>
        public static void UpdateOrder(string orderId, string adminComment, OrderStatus status)
        {
            Order order = getOrderById(orderId);
            OrderLogItem logItem = new OrderLogItem();
            logItem.OperatorName = Util.getUserName();
            logItem.TimeStamp = DateTime.Now;
            string log = "";

            if (adminComment != order.AdminComment)
            {
                // An empty new comment is logged as a deletion, and any other new value as a
                // change.
                log += (string.IsNullOrEmpty(adminComment) ? "删除" : "修改") + "了管理员备注。";
            }
            if (status != order.OrderStatus)
            {
                // The status is logged by its enum name.
                log += "修改订单状态为“" + status.ToString() + "”。";
            }
            logItem.Log = log;

            // A log entry is appended only when something changed. The update below still writes
            // all three columns either way.
            if (logItem.Log.Length > 0)
                order.OperaLog.Add(logItem);

            Database db = Sys.db;
            using (DbCommand cmd = db.GetSqlStringCommand("update Orders set AdminComment = @AdminComment , OrderStatus = @OrderStatus , OperaLog = @OperaLog where ID = @OrderID"))
            {
                db.AddInParameter(cmd, "AdminComment", DbType.String, adminComment);
                db.AddInParameter(cmd, "OrderStatus", DbType.Byte, (byte)status);
                // The whole log list, old entries plus any new one, is re-serialized into the
                // OperaLog column.
                db.AddInParameter(cmd, "OperaLog", DbType.Binary, Util.BinSerialiaze(order.OperaLog));
                db.AddInParameter(cmd, "OrderID", DbType.String, orderId);
                db.ExecuteNonQuery(cmd);
            }
        }
        /// <summary>
        /// Deletes the order row and then its detail rows, as two separate statements on one
        /// command.
        /// </summary>
        public static void delOrder(string orderId)
        {
            Database db = Sys.db;
            using (DbCommand cmd = db.GetSqlStringCommand("delete from Orders where ID = @OrderID"))
            {
                db.AddInParameter(cmd, "OrderID", DbType.String, orderId);
                db.ExecuteNonQuery(cmd);
                cmd.CommandText = "delete from OrderDetail where OrderID = @OrderID";
                // The parameters are cleared before the second statement so @OrderID is not added
                // to the collection twice.
                cmd.Parameters.Clear();
                db.AddInParameter(cmd, "OrderID", DbType.String, orderId);
                db.ExecuteNonQuery(cmd);
            }
        }







        /// <summary>
        /// True when at least one templet has its EShop flag set.
        /// </summary>
        public static bool hasEshopTemplet()
        {
            return Templets.getTemplets().Exists(t => t.EShop);
        }
    }
}
