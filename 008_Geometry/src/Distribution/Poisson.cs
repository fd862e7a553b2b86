/*
 * Models Poisson arrivals: PoissonPro gives the chance of x arrivals using a rate divided by the
 * constructor's timeUnit, while getNextArrivalTime draws an exponential gap from the undivided
 * rate using one shared Random.
 */
using System;

namespace Distribution
{ //  泊松分布类
    public class Poisson
    {
        double arrRate = 100; // Mean Arrival Rate
        double lambda = 0;
        // 构造函数
        public Poisson(double MeanArrivalRate, int timeUnit)
        {
            arrRate = MeanArrivalRate;
            // 算出在相应的时间段(timeUnit) 的“到达率”
            lambda = MeanArrivalRate / timeUnit;
        }
        public double PoissonPro(double x)
        {
            // 泊松分布公式, Factorial 是“阶乘”
            return Math.Exp(-lambda) * Math.Pow(lambda, x) / Factorial(x);
        }
        // 阶乘
        public double Factorial(double n)
        {
            if (n == 1 | n == 0)
                return 1;
            else
                return n * Factorial(n - 1);
        }
        // 求 ln（ x）
        private double ln(double x)
        {
            // Change of base: log10(x) / log10(e) is the natural log of x.
            return Math.Log10(x) / Math.Log10(Math.Exp(1));
        }
        // 随机数发生器
        Random rand = new Random();
        // 产生下一次客户到达时间
        public int getNextArrivalTime()
        {
            double r = rand.NextDouble();
            // Inverse-transform sampling: r is uniform in [0, 1), so -ln(1 - r) / arrRate is
            // exponential with mean 1 / arrRate; using 1 - r keeps the log argument above zero.
            // The int cast then truncates toward zero.
            double timeTillNextArrival = -1 * (1 / arrRate) * ln(1 - r);
            return (int)timeTillNextArrival;
        }
    }
}
