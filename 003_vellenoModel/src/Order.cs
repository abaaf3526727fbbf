/*
 * Holds one order with its prices, delivery and invoice details, status, submitter, its item lines
 * and a log of operations on it. The constructor creates the item list, the log list and the
 * name-value collection and sets AdminComment to an empty string, so a new order starts with none
 * of these null.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;

namespace velleno.Model
{
    /// <summary>
    /// 订单（表 Orders）
    /// </summary>
    [Serializable]
    public class Order
    {
        public Order()
        {
            OrderItems = new List<OrderItem>();
            OperaLog = new List<OrderLogItem>();
            BusinessMent = new NameValueCollection();
            AdminComment = "";
        }

        public string ID { get; set; }
        public double SumPrice { get; set; }
        public double TotalPrice { get; set; }
        public string PriceUnit { get; set; }
        /// <summary>
        /// A NameValueCollection, so one key can carry several values.
        /// </summary>
        public NameValueCollection BusinessMent { get; set; }
        public string SendWay { get; set; }
        public string PayWay { get; set; }
        public bool NeedInvoice { get; set; }
        public string InvoiceTitle { get; set; }
        public string Address { get; set; }
        public string Zip { get; set; }
        public string Contact { get; set; }
        public string Phone { get; set; }
        public string Email { get; set; }
        public string CustomComment { get; set; }
        public string AdminComment { get; set; }
        public OrderStatus OrderStatus { get; set; }
        public DateTime SubmitTime { get; set; }
        public string Submiter { get; set; }
        public List<OrderItem> OrderItems { get; set; }
        public List<OrderLogItem> OperaLog { get; set; }
    }
}
