/*
 * Models Poisson arrivals: PoissonPro gives the probability of x arrivals at the per-unit rate,
 * and getNextArrivalTime draws an exponential gap.
 */
using System;

namespace Distribution
{
	public class Poisson
	{
		//到达率
		private double arrRate = 100;
		private double lambda = 0;
		private Random rand = new Random();

		public Poisson(double MeanArrivalRate, int timeUnit)
		{
			arrRate = MeanArrivalRate;
			lambda = MeanArrivalRate / timeUnit;
		}

		public double PoissonPro(double x)
		{
			return Math.Exp(-lambda) * Math.Pow(lambda, x) / Factorial(x);
		}

		public double Factorial(double n)
		{
			if(n==1 | n==0)
				return 1;
			else return n * Factorial(n-1);
		}

		private double ln(double x)
		{
			return (Math.Log10(x)/Math.Log10(Math.Exp(1)));
		}

		public int getNextArrivalTime()
		{
			double x = rand.NextDouble();
			double lambda = (double) arrRate;
			// Inverse-transform sample at arrRate, truncated to int: rate 0.5 with x=0.5 gives
			// 1.386, returned as 1.
			double next = ((-1.0) * (1.0/lambda) * ln(1.0-x)); 
			return ((int) next);
			
		}
	}
}
