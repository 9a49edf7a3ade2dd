/*
 * A second singleton on the same base class, so the long-term timer runs with its own timer and
 * file manager, apart from the regular one.
 */
using Inventor;

namespace GarvaVel
{
    public class AutoSaveServiceLongTime : AutoSaveServiceBase
    {
        private static AutoSaveServiceLongTime instance;

        public AutoSaveServiceLongTime()
        {
        }

        public static AutoSaveServiceLongTime GetInstance()
        {
            if (instance == null)
            {
                instance = new AutoSaveServiceLongTime();
            }

            return instance;
        }
    }

}
