// Stand-in for OpenCV 1.0's highgui100.dll: only cvLoadImage, over Debian's OpenCV 4, whose
// cv::imread reads the file since OpenCV 4 has no C cvLoadImage.
#include <algorithm>
#include <string>
#include <opencv2/core/core_c.h>
#include <opencv2/imgcodecs.hpp>

// Gray for iscolor 0, else colour; a null pointer when the file can't be read. Backslashes are
// taken as path separators, as Windows takes them.
extern "C" IplImage *cvLoadImage(const char *filename, int iscolor)
{
    std::string path(filename);
    std::replace(path.begin(), path.end(), '\\', '/');
    cv::Mat image = cv::imread(path, iscolor == 0 ? cv::IMREAD_GRAYSCALE : cv::IMREAD_COLOR);
    if (image.empty())
        return nullptr;
    IplImage header = cvIplImage(image);
    return cvCloneImage(&header);
}
