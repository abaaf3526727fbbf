/*
 * Holds a page's view state and control state objects together, with Renewing starting as false.
 */
namespace velleno.Model
{
    public class ViewStatePack
    {
        public object ViewState;
        public object ControlState;
        public bool Renewing;

        public ViewStatePack(object vs, object cs)
        {
            this.ViewState = vs;
            this.ControlState = cs;
            this.Renewing = false;
        }
    }
}
