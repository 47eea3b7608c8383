using System.Collections.Generic;
using BribeDor;

namespace NorbeNex
{
    /// <summary>A tool the controller knows: its name and its components ("A + B + C").</summary>
    public class ToolElement
    {
        public string Name { get; set; }
        public string Components { get; set; }

        /// <summary>The controller's tools in its order (index i is tools[i]).</summary>
        public static ToolElement[] FromController(ClassTools tools)
        {
            var list = new List<ToolElement>();
            for (int i = 0; tools[i] != null; i++)
                list.Add(new ToolElement { Name = tools[i].FriendlyName, Components = tools[i].ComponentList });
            return list.ToArray();
        }
    }
}
