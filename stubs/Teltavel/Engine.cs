// Stand-in for the Teltavel coil calculation engine (outside code that is not to be had here).
// It builds an empty container, so the caller's start-up reaches the activation check, which
// refuses; every calculation entry throws, since no engine stands behind it.
using System;
using System.Collections.Generic;
using Autofac;
using Teltavel.Model;
using Teltavel.Model.DTO;

namespace Teltavel.Bl
{
    internal static class Engine
    {
        internal static NotSupportedException Missing() =>
            new NotSupportedException("The Teltavel coil engine is not part of this build.");
    }

    public static class IOCRegister
    {
        public static IContainer GetContainer(string path) => new ContainerBuilder().Build();

        public static object GetMapper(string path) => new object();
    }

    public static class InitService
    {
        public static int RealInit(string path, int language) => throw Engine.Missing();

        public static void RealDllRelease() { }
    }

    public class Simple3Des
    {
        public Simple3Des(string key) { }

        public string EncryptData(string text) => throw Engine.Missing();

        public string DecryptData(string text) => throw Engine.Missing();
    }
}

namespace Teltavel.Model
{
    public class CalculationData { public int ErrorCode { get; set; } }

    public class DesignData { public double[,] Design_OutputArray { get; set; } }

    public class CoilsProject
    {
        public CalculationData CalculationData { get; } = new CalculationData();
        public DesignData DesignData { get; } = new DesignData();
    }

    public class HeatRecoveryProject
    {
        public CoilsProject CoolingCoilProject { get; } = new CoilsProject();
        public CoilsProject HeatingCoilProject { get; } = new CoilsProject();
    }
}

namespace Teltavel.Model.DTO
{
    public class GeometryDto { public string Descrizione { get; set; } }

    public class MaterialDto { public string Description { get; set; } }

    public class ManifoldDto { public string Descrizione { get; set; } }

    public class FluidDto
    {
        public string Description { get; set; }

        public string ToFullDescription() => Description;
    }
}

namespace Teltavel.Bl.CalculationServices.Britevel
{
    public class BritevelProject { }
}

namespace Teltavel.Bl.CalculationServices.Services
{
    using Teltavel.Bl.CalculationServices.Britevel;

    public class GeometryService { public List<GeometryDto> GetGeometryListByModality(int modality) => throw Engine.Missing(); }

    public class MaterialService { public List<MaterialDto> GetMaterialsList() => throw Engine.Missing(); }

    public class ManifoldService { public List<ManifoldDto> GetManifoldList() => throw Engine.Missing(); }

    public class FluidService
    {
        public List<FluidDto> GetFluidsList(int fluidType) => throw Engine.Missing();

        public List<FluidDto> GetRefrigerantsList() => throw Engine.Missing();
    }

    public class CoilsProjectService
    {
        public CoilsProject CreateProject(int modality) => throw Engine.Missing();

        public CoilsProject CreateProjectForDesign(int modality) => throw Engine.Missing();

        public void CalculateProject(CoilsProject project, bool withoutEquivalentLengthLimit) => throw Engine.Missing();
    }

    public class CoilsProjectInitializerService
    {
        public int GetModality(string value) => throw Engine.Missing();

        public bool SetGeometricalData(string[] input, CoilsProject project) => throw Engine.Missing();

        public bool SetProjectData(string[] input, CoilsProject project) => throw Engine.Missing();

        public bool SetDesignData(object designParameters, CoilsProject project) => throw Engine.Missing();

        public void GetDllOutputEmbedded(string[] output, CoilsProject project) => throw Engine.Missing();
    }

    public class BritevelCalculationService
    {
        public BritevelProject CalculateProject(CoilsProject project, int first, int second) => throw Engine.Missing();

        public void GetDllOutputEmbedded(BritevelProject project, string[] output) => throw Engine.Missing();
    }

    public class HeatRecoveryProjectService
    {
        public HeatRecoveryProject CreateProject(int modality) => throw Engine.Missing();

        public void CalculateProject(HeatRecoveryProject project) => throw Engine.Missing();
    }

    public class HeatRecoveryProjectInitializerService
    {
        public int GetModality(string value) => throw Engine.Missing();

        public bool SetProjectData(string[] input, HeatRecoveryProject project) => throw Engine.Missing();

        public bool SetGeometricalData(string[] input, HeatRecoveryProject project) => throw Engine.Missing();

        public void GetDllOutputEmbedded(string[] output, HeatRecoveryProject project) => throw Engine.Missing();
    }
}
