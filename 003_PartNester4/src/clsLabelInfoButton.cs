/*
 * A Label subclass that carries public label text, font, position and description fields; its
 * mouse-leave override only forwards to the base handler.
 */
using System;
using System.Windows.Forms;

namespace PartNester4
{
    public class clsLabelInfoButton : System.Windows.Forms.Label
    {
      
       
        public string lbl_Info;
        public string lbl_FontName;
        public int lbl_FontSize;
        public int lbl_X_Pos;
        public int lbl_Y_Pos;
        public string lbl_Discription;
        public int lbl_XL;
        public object LBL_YL;

        protected override void OnMouseLeave(EventArgs e)
        {



            base.OnMouseLeave(e);

        }
    }
}
