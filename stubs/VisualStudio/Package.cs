// Stand-in for Microsoft.VisualStudio.Shell.Package (the Visual Studio SDK's managed package
// base class, which needs WPF here): siting a package runs Initialize, and GetService answers the
// menu command service itself and asks the site for every other service.
using System;
using System.ComponentModel.Design;

namespace Microsoft.VisualStudio.Shell
{
    public abstract class Package : IServiceProvider
    {
        private IServiceProvider _site;
        private readonly OleMenuCommandService _menuService;

        protected Package()
        {
            _menuService = new OleMenuCommandService(this);
        }

        /// <summary>Sites the package in the IDE (the host's service provider), then initializes it.</summary>
        public void SetSite(IServiceProvider site)
        {
            _site = site;
            Initialize();
        }

        protected virtual void Initialize()
        {
        }

        protected object GetService(Type serviceType)
        {
            if (serviceType == typeof(IMenuCommandService) || serviceType == typeof(OleMenuCommandService))
                return _menuService;
            return _site == null ? null : _site.GetService(serviceType);
        }

        object IServiceProvider.GetService(Type serviceType)
        {
            return GetService(serviceType);
        }
    }
}
