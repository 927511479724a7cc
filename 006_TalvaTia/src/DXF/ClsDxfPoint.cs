/*
 * Holds a DXF point entity: DxfSet fills Sp from group codes 10, 20 and 30, GetPoint hands it on
 * as a ClsPoint figure, and Affine moves it.
 */
using TalvaTia.SYS;
using TalvaTia.Fig;

namespace TalvaTia.DXF
{
	public class ClsDxfPoint : ClsFig
	{
		public ClsXYZ Sp = new ClsXYZ();
		public ClsDxfPoint()
		{
			Init();
		}
		public void Init() {
			Em.Init();
			Em.FigType = SET.ClsElmType.Fig_POINT;
			Sp.Init();
		}
		public void Set(ClsDxfPoint obj) {
			Em.Set(obj.Em);
			Sp.Set(obj.Sp);
		}
//30
//2.0
//10
//504.287617802968
//20
//221.627283972921
//
//2012/8/29
		public void DxfSet(int no,string str,double Scale) {
			int ff = 0;
			switch(no) {
				case  5:
				case 100:
				case 330:
				case 1000:
				case 1001:
				case 1002:
				case 1005: break;
				default: ff = 1; break;
			}
			if(ff > 0) {
				double dat = 0;
				dat = ClsValue.StrToDouble(str);
				// Every value is scaled before the switch, e.g. code 10 with "1.5" and Scale 2
				// sets Sp.x to 3.
				dat = dat * Scale;
				switch(no) {
					case   8: break;
					case   5: break;
					case  10: Sp.x = dat; break;
					case  20: Sp.y = dat; break;
					case  30: Sp.z = dat; break;
					case  62: break;
					case 100: break;
					case 330: break;
					default:   break;
				}
			}
		}
		public ClsPoint GetPoint() {//2013/11/30
			ClsPoint point = new ClsPoint();

			// Em and Sp are assigned directly rather than copied through Set.
			point.Em = this.Em;
				point.Sp = this.Sp;
			return point;
		}
		public void Affine(ClsAffine dat) {
			// Replaces Sp, so the entity itself moves; ClsDxfList.GetDXfList relies on this.
			Sp = Sp.Affine(dat);
		}
	}
}
