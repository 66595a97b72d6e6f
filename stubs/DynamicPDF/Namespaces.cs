// Stand-in for ceTe.DynamicPDF (commercial PDF library, not to be had): namespaces the callers import and use nothing from.
namespace ceTe.DynamicPDF.Shapes { internal class Placeholder { } }
namespace ceTe.DynamicPDF.FileChooserBase { internal class Placeholder { } }
namespace ceTe.DynamicPDF.PageElements.Charting { internal class Placeholder { } }
namespace ceTe.DynamicPDF.PageElements.Charting.NumericAxisScaling { internal class Placeholder { } }
namespace ceTe.DynamicPDF.RenderingEngine { internal class Placeholder { } }
