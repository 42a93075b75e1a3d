/*
 * Bootstrapper task with an empty Execute that only contributes the "Configuring services"
 * progress text through Info.
 */
using CYSADEX.Core.Services;

namespace CYSADEX.Core.Bootstrapper.Tasks
{
    public class OCServiceConfigTask : IBootstrapperTask
    {
        public void Execute()
        {
        }

        public string Info
        {
            get { return "Configuring services ..."; }
        }
    }
}
