// Replacement for the image library smximg.dll, which is a Windows DLL that can't be had here.
// Only bilinear24grbg is given, and it hands the bilinear demosaic on to OpenCV.
#include <stdint.h>
#include <opencv2/imgproc.hpp>

// Turns a raw GRBG mosaic (row 0: G R G R..., row 1: B G B G...) of Width x Height bytes into
// three bytes a pixel in the order of a Format24bppRgb bitmap: blue, green, red.
extern "C" int bilinear24grbg(uint8_t *rawbuffer, uint32_t Width, uint32_t Height, uint8_t *rgbbuffer)
{
    if (rawbuffer == NULL || rgbbuffer == NULL)
        return 0;
    try {
        cv::Mat raw((int)Height, (int)Width, CV_8UC1, rawbuffer);
        cv::Mat bgr((int)Height, (int)Width, CV_8UC3, rgbbuffer);
        cv::cvtColor(raw, bgr, cv::COLOR_BayerGRBG2BGR);
        return bgr.data == rgbbuffer;
    } catch (const cv::Exception &) {
        return 0;
    }
}
