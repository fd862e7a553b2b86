/*
 * Computes the mean response time of a single-server queue with Poisson arrivals and a fixed
 * service time, as λ·S²/(2(1−λ·S)) + S, from either the stored fields or the passed arguments.
 */
namespace Distribution
{
	public class AnalyticModel
	{
		private double m_nArrRate = 1.444443;   //到达率

		private double m_nServiceTime = 0.6;    //服务时间
		private double m_nTimeUnit = 1;         //时间单位
		
		
		//构造函数
		public AnalyticModel(double nArrRate,double nServiceTime, double nTimeUnit)
		{
			m_nArrRate = nArrRate;
			m_nServiceTime = nServiceTime;
			m_nTimeUnit = nTimeUnit;
		}

		public AnalyticModel()
		{
		}

		//到达率
		public double ArrRate
		{
			get
			{
				return m_nArrRate;
			}
			set
			{
				m_nArrRate=value;
			}
		}
		
		//服务时间
		public double ServiceTime
		{
			get
			{
				return m_nServiceTime;
			}
			set
			{
				m_nServiceTime=value;
			}
		}

		//时间单位
		public double TimeUnit
		{
			get
			{
				return m_nTimeUnit;
			}
			set
			{
				m_nTimeUnit=value;
			}
		}
			
        /// <summary>
        /// 响应时间
        /// </summary>
		//计算响应时间
		public double GetResponseTime(double nArrRate,double nServiceTime, double nTimeUnit)
		{
            // Dividing the rate by the time unit and multiplying the service time by it leaves λ·f
            // unchanged. With the defaults (1.444443, 0.6, 1), λ·f ≈ 0.8667 and the result ≈ 2.55.
            // The formula needs λ·f < 1; at exactly 1 the double division gives infinity.
            double lambda = nArrRate / nTimeUnit;
            double f = nServiceTime * nTimeUnit;
			return lambda*f*f / (2*(1-lambda*f)) + f;
		}

		public double GetResponseTime(double nArrRate,double nServiceTime)
		{
			double lambda = nArrRate;
			double f =  nServiceTime;
			return lambda*f*f / (2*(1-lambda*f)) + f;
		}

        /// <summary>
        /// 计算返回平均响应时间
        /// </summary>
		public double GetResponseTime()
		{
			double lambda = m_nArrRate / m_nTimeUnit;
            double service_time = m_nServiceTime * m_nTimeUnit;
			return lambda*service_time*service_time / (2*(1-lambda*service_time)) + service_time;
		}
        
	}
}
