/*
 * Wraps a compiled pixel shader as a WPF effect: the element's rendered brush feeds sampler
 * register 0, and Colour, white by default, feeds constant register 0 whenever it changes.
 */
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Effects;


namespace NorbeNex
{
  public class ColourEffect : ShaderEffect
  {
    /// <summary>
    /// 描画変更する対象
    /// </summary>
    public Brush Input
    {
      get
      {
        return (Brush)GetValue(InputProperty);
      }
      set
      {
        SetValue(InputProperty, value);
      }
    }

    // 依存関係プロパティ
    public static readonly DependencyProperty InputProperty =
                RegisterPixelShaderSamplerProperty("Input", typeof(ColourEffect), 0);


    /// <summary>
    /// 描画変更する色
    /// </summary>
    public Color Colour
    {
      get
      {
          return (Color)this.GetValue(ColourProperty);
      }
      set
      {
          this.SetValue(ColourProperty, value);
      }
    }

    // 依存関係プロパティ
    public static readonly DependencyProperty ColourProperty =
        DependencyProperty.Register("Colour", typeof(Color), typeof(ColourEffect), new UIPropertyMetadata(Color.FromRgb(255, 255, 255), PixelShaderConstantCallback(0)));


    /// <summary>
    /// コンストラクタ
    /// </summary>
    public ColourEffect()
    {
      // The pack URI loads colour.fxc from the application's resources under the shaders folder.
      PixelShader = new PixelShader()
      {
        UriSource = new System.Uri("pack://application:,,,/shaders/colour.fxc")
      };

      // Pushes the current values, defaults included, to the shader once, because the change
      // callbacks fire only on later sets.
      UpdateShaderValue(InputProperty);
      UpdateShaderValue(ColourProperty);
    }
  }
}
