/*
 * Bootstrapper task that copies the startup path reported by the environment service into the data
 * source factory's static StartUpPath.
 */
using CommonServiceLocator;
using CYSADEX.Core.Services;
using CYSADEX.Data.DataAccess.DataSource;

namespace CYSADEX.Core.Bootstrapper.Tasks
{
    public class DataLayerInitTask : IBootstrapperTask
    {
        public void Execute()
        {
            DataSourceFactory.StartUpPath = ServiceLocator.Current.GetInstance<IEnvironmentService>().ApplicationStartupPath;
        }

        public string Info
        {
            get { return "Initializing data layer ..."; }
        }
    }
}
