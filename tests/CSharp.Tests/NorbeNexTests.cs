/*
 * Checks two NorbeNex pieces against a live ClassController: ToolElement builds the tool list from
 * the controller's Tools, and PortSlot reads and clears one port of a rack. xUnit runs the
 * constructor before each test and Dispose after it, so every test gets a freshly initialised
 * controller that is then terminated, and a port cleared in one test is not seen empty by another.
 */
using System;
using System.Linq;
using BribeDor;
using BribeDorServer;
using NorbeNex;
using Xunit;

namespace Cmm.Tests
{
    /// <summary>015 NorbeNex's logic that holds no WPF type: the tool list and the ports, on the controller stand-in.</summary>
    public class NorbeNexTests : IDisposable
    {
        readonly ClassController controller;

        public NorbeNexTests()
        {
            // Set before the controller is created on the next line, so BRIBEDOR_SERVER already
            // names the assembly holding Registry when ClassControllerClass is constructed.
            Environment.SetEnvironmentVariable("BRIBEDOR_SERVER", typeof(Registry).Assembly.Location);
            controller = new ClassControllerClass();
            controller.Initialise();
        }

        public void Dispose() => controller.Terminate();

        [Fact]
        public void ToolListComesFromTheControllersTools()
        {
            ToolElement[] tools = ToolElement.FromController(controller.Tools);
            Assert.Equal(new[] { "TP20 Short", "TP20 Long", "SP25" }, tools.Select(t => t.Name));
            Assert.Equal("PH10 + EXT50 + TP20 + M2x20", tools[1].Components);
        }

        [Fact]
        public void ClearingAPortEmptiesItInTheRack()
        {
            // PortSlot takes a rack and a zero-based index: index 1 is the slot labelled "Port 2".
            var slot = new PortSlot(controller.Racks[0], 1);
            Assert.Equal(("Port 2", "TP20 + M2x10", false), (slot.Label, slot.Contents, slot.IsEmpty));
            slot.Clear();
            Assert.True(slot.IsEmpty);
            // Clear writes through to the controller's rack itself, so the rack entry reads back
            // empty too.
            Assert.Equal("", controller.Racks[0][1].Contents);
        }
    }
}
