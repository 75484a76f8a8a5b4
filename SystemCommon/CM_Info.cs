/*
 * Declares an empty CM_Info class with a nested, empty Application class; neither holds any state
 * or behavior.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace SystemCommon
{
    public class CM_Info
    {
        public CM_Info()
        {
        }

        public class Application
        {
            public Application()
            {
            }
        }
    }
}
