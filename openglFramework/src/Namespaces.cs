// Namespaces that some files import but that hold no types.
namespace openglFramework.GlControl { }
namespace openglFramework.Modelling { }
namespace openglFramework.Standard.Cameras { }
namespace Nurbs.Exceptions { }
