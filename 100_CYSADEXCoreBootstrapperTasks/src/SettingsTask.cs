/*
 * Bootstrapper task with an empty Execute that only contributes the "Loading settings" progress
 * text through Info.
 */
using CYSADEX.Core.Services;

namespace CYSADEX.Core.Bootstrapper.Tasks
{
    public class SettingsTask : IBootstrapperTask
    {
        public void Execute()
        {
        }

        public string Info
        {
            get { return "Loading settings ..."; }
        }
    }
}
