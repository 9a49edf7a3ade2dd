/*
 * Holds Inventor interaction, selection and mouse event objects with a flag that marks an
 * interactive pick in progress. The select handler and the terminate handler both clear the flag,
 * ending the pick.
 */
using Inventor;
using System.Windows.Forms;

namespace Prj_Make_Thread.helpers
{
    public class Select
    {
        private InteractionEvents interactionEvents;
        private SelectEvents selectEvents;
        private MouseEvents oMouseEvents;

        private bool bStillSelecting;

        private void SelectionOnSelect(ObjectsEnumerator JustSelectedEntities, SelectionDeviceEnum SelectionDevice, Point ModelPosition, Point2d ViewPosition, Inventor.View View)
        {
            bStillSelecting = false;
        }

        private void InteractionOnTerminate()
        {
            bStillSelecting = false;
        }

        public Select() {
        }
    }
}
