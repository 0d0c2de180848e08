/*
 * Suppresses the focus rectangle on Infragistics controls by claiming the focus-drawing phase as
 * already handled.
 */
using System.Windows.Forms;

namespace BQPTSmartMatch2013
{		
	internal class NoFocusRect : Infragistics.Win.IUIElementDrawFilter
	{	
		public NoFocusRect()
		{			
		}
		public bool DrawElement( Infragistics.Win.DrawPhase drawPhase, ref Infragistics.Win.UIElementDrawParams drawParams)
		{            
			// Returning true skips the default drawing for every element.
			return true;
		}
		public Infragistics.Win.DrawPhase GetPhasesToFilter(ref Infragistics.Win.UIElementDrawParams drawParams)
		{
            // Limits filtering to the focus phase.
            return Infragistics.Win.DrawPhase.AfterDrawFocus;
		}		
	}		
}
