using VELLENO.Reports.ReportsForm;

namespace VELLENO.Forms
{
    /// <summary>
    /// Holds the forms that one form opens for another: the report viewer, the payment form,
    /// the batch form and the wait box.
    /// </summary>
    public class ObjectClass
    {
        public frmStdRecipt studReceipt;
        public frmPayment studPay;
        public frmBatch Batch;
        public processing process;
    }
}
