/*
 * Circle fitting in a plane, from exactly three sample points or from a least-squares fit over a
 * list of 2D points. The three-point methods build the circle through the points in the XY or YZ
 * plane. They average the third coordinate to place the centre and average the three point
 * distances to get the radius. Fit returns its centre with Z set to 0.
 */
using BribeDor;
using MathNet.Numerics.LinearAlgebra;
using System;
using System.Collections.Generic;

namespace ScannerUtility
{
    internal class Circle
    {
        public Vector3 Center { get; set; }
        public double Radius { get; set; }

        public Circle(Vector3 center, double radius)
        {
            Center = center;
            Radius = radius;
        }

        /// <summary>
        /// Builds the circle through three points seen in the XY plane, with the centre's Z set to
        /// the mean of the three Z values.
        /// </summary>
        public static Circle XYFromPoints(ClassPoint p1, ClassPoint p2, ClassPoint p3)
        {
            ClassPoint approx = new ClassPoint();

            approx.z = (p1.z + p2.z + p3.z) / 3.0;

            // These are the slopes of the chords p1→p2 and p2→p3, and the centre lies where their
            // perpendicular bisectors cross.
            double ma = (p2.y - p1.y) / (p2.x - p1.x);
            double mb = (p3.y - p2.y) / (p3.x - p2.x);
            // A zero first slope would make the perpendicular slope -1/ma infinite in the centre's
            // Y formula, so no circle is returned.
            if (ma == 0)
            {
                return null;
            }

            // https://www.geeksforgeeks.org/equation-of-circle-when-three-points-on-the-circle-are-given/
            approx.x = ((ma * mb * (p1.y - p3.y) + mb * (p1.x + p2.x)) - (ma * (p2.x + p3.x))) / (2 * (mb - ma));
            // For example, (1,0), (0,1) and (-1,0) give ma=-1 and mb=1, so x=(1-1)/4=0 and
            // y=(0-0.5)+0.5=0, which gives radius 1.
            approx.y = (((-1.0 / ma) * (approx.x - ((p1.x + p2.x) / 2))) + ((p1.y + p2.y) / 2));

            double r = Math.Sqrt(Math.Pow((p1.x - approx.x), 2) + Math.Pow((p1.y - approx.y), 2));
            r += Math.Sqrt(Math.Pow((p2.x - approx.x), 2) + Math.Pow((p2.y - approx.y), 2));
            r += Math.Sqrt(Math.Pow((p3.x - approx.x), 2) + Math.Pow((p3.y - approx.y), 2));
            r /= 3; // average

            return new Circle(new Vector3(approx.x, approx.y, approx.z), r);
        }

        /// <summary>
        /// This mirrors XYFromPoints with Z in the role of X, so the centre's X is the mean of the
        /// three X values.
        /// </summary>
        public static Circle YZFromPoints(ClassPoint p1, ClassPoint p2, ClassPoint p3)
        {
            ClassPoint approx = new ClassPoint();

            approx.x = (p1.x + p2.x + p3.x) / 3.0;

            double ma = (p2.y - p1.y) / (p2.z - p1.z);
            double mb = (p3.y - p2.y) / (p3.z - p2.z);
            if (ma == 0)
            {
                return null;
            }

            // https://www.geeksforgeeks.org/equation-of-circle-when-three-points-on-the-circle-are-given/
            approx.z = ((ma * mb * (p1.y - p3.y) + mb * (p1.z + p2.z)) - (ma * (p2.z + p3.z))) / (2 * (mb - ma));
            approx.y = (((-1.0 / ma) * (approx.z - ((p1.z + p2.z) / 2))) + ((p1.y + p2.y) / 2));

            double r = Math.Sqrt(Math.Pow((p1.z - approx.z), 2) + Math.Pow((p1.y - approx.y), 2));
            r += Math.Sqrt(Math.Pow((p2.z - approx.z), 2) + Math.Pow((p2.y - approx.y), 2));
            r += Math.Sqrt(Math.Pow((p3.z - approx.z), 2) + Math.Pow((p3.y - approx.y), 2));
            r /= 3; // average

            return new Circle(new Vector3(approx.x, approx.y, approx.z), r);
        }

        // https://origin-www.dokumen.pub/ordinary-least-squares-ols-model-selection-variable-selection-and-ridge-regression-using-r-1nbsped-1119540992-9781119540991-9781119540953-9781119540977.html
        public static Circle Fit(List<(double x, double y)> points)
        {
            int n = points.Count;
            Matrix<double> X = Matrix<double>.Build.Dense(n, 3); // zero initialized
            Vector<double> y = Vector<double>.Build.Dense(n);

            for (int i = 0; i < n; i++)
            {
                double x = points[i].x, _y = points[i].y;
                X[i, 0] = x;
                X[i, 1] = _y;
                X[i, 2] = 1;
                // Each row states D·x + E·y + F = -(x²+y²), which is the circle x²+y²+Dx+Ey+F=0
                // written as a linear equation in D, E and F.
                y[i] = -(x * x + _y * _y);
            }

            // X^T X can only be inverted with at least three points that are not collinear.
            Vector<double> coeffs = X.Transpose().Multiply(X).Inverse().Multiply(X.Transpose()).Multiply(y); // (X.T * X)^-1 * X.T * y

            double a = -coeffs[0] / 2;
            double b = -coeffs[1] / 2;
            double c = coeffs[2];

            // For example, D=-4, E=0 and F=3 give centre (2,0) and r=√(4+0−3)=1.
            double r = Math.Sqrt(a * a + b * b - c);

            return new Circle(new Vector3(a, b, 0), r);
        }
    }

}
