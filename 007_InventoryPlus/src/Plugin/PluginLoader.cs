using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.ComponentModel.Composition.Hosting;
using System.IO;
using System.Linq;
using System.Reflection;

namespace InventoryPlus.Plugin
{
	/// <summary>
	/// Loads all DLLs found in the given folder relative to the application
	/// </summary>
	/// <typeparam name="T">Base plugin type used by the executing application (not the plugins)</typeparam>
	internal class PluginLoader<T> : IDisposable
	{
		private readonly CompositionContainer _container;

		/// <summary>
		/// MEF imports the plugins matching the type T
		/// </summary>
		[ImportMany]
		public IEnumerable<T> Plugins { get; set; }

		/// <summary>
		/// Constructor loads all assemblies in the given folder
		/// </summary>
        public PluginLoader(string path)
        {
            try
            {
                string folderPath = Directory.GetParent(Assembly.GetExecutingAssembly().Location).FullName;

                var catalog = new AggregateCatalog();
                var catalogs = Directory.GetFiles(folderPath + "\\" + path, "*.dll", SearchOption.AllDirectories);
                foreach (var c in catalogs)
                {
                    try
                    {
                        var dirCatalog = new AssemblyCatalog(Assembly.LoadFile(c));
                        if (dirCatalog.Parts.Count() > 0)
                        {
                            catalog.Catalogs.Add(dirCatalog);
                        }
                    }
                    catch (Exception)
                    {
                    } }

                _container = new CompositionContainer(catalog);

                _container.ComposeParts(this);
            }
            catch (Exception)
            {
            }
        }

		/// <summary>
		/// Cleanup
		/// </summary>
		public void Dispose()
		{
			_container?.Dispose();
		}
	}
}
