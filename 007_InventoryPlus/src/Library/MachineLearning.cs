/*
 * Fits a least-squares line y = slope * x + yIntercept to paired samples and reports the squared
 * Pearson correlation as rSquared. It does this in one pass of running sums and keeps no state
 * between calls.
 */
using System;

namespace InventoryPlus.Library
{
    public static class MachineLearning
    {
        #region Methods

        /// <summary>
        /// Values are paired by index. For x {1,2,3} and y {2,4,6}, ssX is 2 and sCo is 4, so slope
        /// is 2, yIntercept is 4 - 2*2 = 0, and r is 12/sqrt(6*24) = 1, giving rSquared 1.
        /// </summary>
        public static void LinearRegression(double[] xVals, double[] yVals,
                                            out double rSquared, out double yIntercept,
                                            out double slope)
        {
            if (xVals.Length != yVals.Length)
            {
                throw new Exception("Input values should be with the same length.");
            }

            double sumOfX = 0;
            double sumOfY = 0;
            double sumOfXSq = 0;
            double sumOfYSq = 0;
            double ssX = 0;
            double ssY = 0;
            double sumCodeviates = 0;
            double sCo = 0;
            double count = xVals.Length;

            for (var ctr = 0; ctr < xVals.Length; ctr++)
            {
                double x = xVals[ctr];
                double y = yVals[ctr];
                sumCodeviates += x * y;
                sumOfX += x;
                sumOfY += y;
                sumOfXSq += x * x;
                sumOfYSq += y * y;
            }
            // Empty arrays make count zero, and identical x values make ssX zero. Both cases reach
            // double division and produce NaN or infinity rather than an exception.
            ssX = sumOfXSq - ((sumOfX * sumOfX) / count);
            ssY = sumOfYSq - ((sumOfY * sumOfY) / count);
            double RNumerator = (count * sumCodeviates) - (sumOfX * sumOfY);
            double RDenom = (count * sumOfXSq - (sumOfX * sumOfX))
                            * (count * sumOfYSq - (sumOfY * sumOfY));
            sCo = sumCodeviates - ((sumOfX * sumOfY) / count);

            double meanX = sumOfX / count;
            double meanY = sumOfY / count;
            double dblR = RNumerator / Math.Sqrt(RDenom);
            slope = sCo / ssX;
            yIntercept = meanY - (sCo / ssX) * meanX;
            rSquared = dblR * dblR;
        }

        #endregion
    }
}
