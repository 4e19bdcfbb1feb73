/*
 * Autofac module that registers PdfReportGenerator as IReportGenerator, creating a new instance
 * for every resolution.
 */
using Autofac;
using PdfGenerator;

namespace PdfGenerator
{
    public class PdfGeneratorModule : Module
    {
        protected override void Load(ContainerBuilder builder)
        {
            builder.RegisterType<PdfReportGenerator>().As<DataAccessInterfaces.IReportGenerator>().InstancePerDependency();
        }
    }
}
