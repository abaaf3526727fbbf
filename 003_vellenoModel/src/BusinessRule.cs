/*
 * Plain data for a shop pricing rule: a condition on Basis using CondOperator with the text values
 * Value1 and Value2, and an operation of OperaChar with OperaNum.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 商城的业务规则（表 BusinessRules）：Basis 满足条件时，总价按 OperaChar 与 OperaNum 运算
    /// </summary>
    [Serializable]
    public class BusinessRule
    {
        public string RuleName { get; set; }
        public string Basis { get; set; }
        public CondOperator CondOperator { get; set; }
        public string Value1 { get; set; }
        public string Value2 { get; set; }
        public string OperaChar { get; set; }
        public double OperaNum { get; set; }
    }
}
