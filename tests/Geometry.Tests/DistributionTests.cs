using System;
using System.IO;
using Distribution;
using Xunit;

namespace Geometry.Tests
{
    public class DistributionTests
    {
        [Fact]
        public void QueueResponseTime()
        {
            Assert.Equal(2.55, new AnalyticModel().GetResponseTime(), 2);
            Assert.Equal(0.5 * 1 / (2 * 0.5) + 1, new AnalyticModel().GetResponseTime(0.5, 1), 9);
        }

        [Fact]
        public void PoissonProbability()
        {
            Poisson p = new Poisson(20, 10);
            Assert.Equal(Math.Exp(-2) * 8 / 6, p.PoissonPro(3), 9);
            Assert.InRange(p.getNextArrivalTime(), 0, int.MaxValue);
        }

        [Fact]
        public void DeviceQueuesRequests()
        {
            H2ODevice d = new H2ODevice(10);
            d.IssueRequest(1, 0);
            d.IssueRequest(2, 5);
            StringWriter w = new StringWriter();
            TextWriter old = Console.Out;
            Console.SetOut(w);
            try { d.PrintStats(20, 2); } finally { Console.SetOut(old); }
            Assert.Contains("0.0125", w.ToString());
            Assert.Contains("100%", w.ToString());
        }

        [Fact]
        public void AccessDistributionDrawsItemsInRange()
        {
            DistOfAccess uni = new DistOfAccess(4, "Uniform", 0.27, false, false);
            Assert.Equal(0.25, uni.GetFrequency(2), 9);
            Assert.Equal(-1, uni.GetFrequency(5));
            DistOfAccess lin = new DistOfAccess(50, "Zipfian", 0.27, 7, false, false);
            DistOfAccess bin = new DistOfAccess(50, "Zipfian", 0.27, 7, true, false);
            Assert.True(lin.GetFrequency(1) > lin.GetFrequency(50));
            for (int i = 0; i < 200; i++)
            {
                int item = lin.GenerateOneItem();
                Assert.InRange(item, 1, 50);
                Assert.Equal(item, bin.GenerateOneItem());
            }
        }

        [Fact]
        public void ZipfianDrawsTheLastItem()
        {
            DistOfAccess d = new DistOfAccess(100, "Zipfian", 0.27, false, false);
            bool last = false;
            for (int i = 0; i < 5000 && !last; i++)
                last = d.GenerateOneItem() == 100;
            Assert.True(last);
        }
    }
}
