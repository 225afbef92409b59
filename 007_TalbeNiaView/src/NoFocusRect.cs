/*
 * Infragistics draw filter that hides focus rectangles: it asks to see only the phase before the
 * focus is drawn, and it reports that phase as already handled.
 */
using Infragistics.Win.UltraWinEditors;
using System.Windows.Forms;
using Infragistics.Win;
using TalbeNia.Shared;

namespace TalbeNia.View
{
	/// <summary>
	/// NoFocusRect
	/// </summary>
	public class NoFocusRect: Infragistics.Win.IUIElementDrawFilter
	{
		#region Public Methods (2) 

        /// <summary>
        /// DrawElement
        /// </summary>
        /// <param name="drawPhase"></param>
        /// <param name="drawParams"></param>
        /// <returns></returns>
		public bool DrawElement(Infragistics.Win.DrawPhase drawPhase, ref Infragistics.Win.UIElementDrawParams drawParams)
		{
			// Returning true tells the control this element's drawing is done, so the default
			// focus rectangle is skipped.
			return true;
		}

        /// <summary>
        /// GetPhasesToFilter
        /// </summary>
        /// <param name="drawParams"></param>
        /// <returns></returns>
		public Infragistics.Win.DrawPhase GetPhasesToFilter(ref Infragistics.Win.UIElementDrawParams drawParams)
		{
			return DrawPhase.BeforeDrawFocus;
		}

		#endregion Public Methods 
	}
}
