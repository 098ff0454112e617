using Microsoft.VisualBasic;
using System;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;

using Microsoft.VisualBasic.CompilerServices;


namespace MiteRio
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class FRM_D61_001 : MiteRio.FRM_COM01_001
    {

        public override Button btnF6
        {
            get
            {
                return base.btnF6;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = NrmCtl_GotFocus;
                Button buttonF = base.btnF6;
                if (buttonF != null)
                {
                    buttonF.GotFocus -= handler;
                }
                base.btnF6 = value;
                buttonF = base.btnF6;
                if (buttonF != null)
                {
                    buttonF.GotFocus += handler;
                }
            }
        }

        public override Button btnF7
        {
            get
            {
                return base.btnF7;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = NrmCtl_GotFocus;
                Button buttonF = base.btnF7;
                if (buttonF != null)
                {
                    buttonF.GotFocus -= handler;
                }
                base.btnF7 = value;
                buttonF = base.btnF7;
                if (buttonF != null)
                {
                    buttonF.GotFocus += handler;
                }
            }
        }


        public override Button btnF8
        {
            get
            {
                return base.btnF8;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = NrmCtl_GotFocus;
                Button buttonF = base.btnF8;
                if (buttonF != null)
                {
                    buttonF.GotFocus -= handler;
                }
                base.btnF8 = value;
                buttonF = base.btnF8;
                if (buttonF != null)
                {
                    buttonF.GotFocus += handler;
                }
            }
        }

        public override Button btnF9
        {
            get
            {
                return base.btnF9;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = NrmCtl_GotFocus;
                Button buttonF = base.btnF9;
                if (buttonF != null)
                {
                    buttonF.GotFocus -= handler;
                }
                base.btnF9 = value;
                buttonF = base.btnF9;
                if (buttonF != null)
                {
                    buttonF.GotFocus += handler;
                }
            }
        }

        public override Button btnF10
        {
            get
            {
                return base.btnF10;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = NrmCtl_GotFocus;
                Button buttonF = base.btnF10;
                if (buttonF != null)
                {
                    buttonF.GotFocus -= handler;
                }
                base.btnF10 = value;
                buttonF = base.btnF10;
                if (buttonF != null)
                {
                    buttonF.GotFocus += handler;
                }
            }
        }

        public override Button btnF11
        {
            get
            {
                return base.btnF11;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = NrmCtl_GotFocus;
                Button buttonF = base.btnF11;
                if (buttonF != null)
                {
                    buttonF.GotFocus -= handler;
                }
                base.btnF11 = value;
                buttonF = base.btnF11;
                if (buttonF != null)
                {
                    buttonF.GotFocus += handler;
                }
            }
        }

        public override Button btnF12
        {
            get
            {
                return base.btnF12;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = NrmCtl_GotFocus;
                Button buttonF = base.btnF12;
                if (buttonF != null)
                {
                    buttonF.GotFocus -= handler;
                }
                base.btnF12 = value;
                buttonF = base.btnF12;
                if (buttonF != null)
                {
                    buttonF.GotFocus += handler;
                }
            }
        }
    }
}
