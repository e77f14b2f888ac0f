// Stands in for the vendor's ptj.dll: opens, counts and renders PDF pages through poppler-cpp.
#include <map>
#include <string>
#include <poppler-document.h>
#include <poppler-page.h>
#include <poppler-page-renderer.h>

static std::map<int, poppler::document*> docs;
static int nextHandle = 1;

static poppler::document* find(int hPDF) {
    auto it = docs.find(hPDF);
    return it == docs.end() ? nullptr : it->second;
}

extern "C" {

int OpenPDF(const char* fileName, const char* password) {
    poppler::document* doc = poppler::document::load_from_file(fileName, password, password);
    if (!doc || doc->is_locked()) {
        delete doc;
        return 0;
    }
    docs[nextHandle] = doc;
    return nextHandle++;
}

int GetPageNum(int hPDF) {
    poppler::document* doc = find(hPDF);
    return doc ? doc->pages() : 0;
}

short ClosePDF(int hPDF) {
    delete find(hPDF);
    return (short)docs.erase(hPDF);
}

// Only JPEG (nFormat 0) is written, and no progress callback (lpfn) is called.
int ExportIMG(int hPDF, const char* szDir, const char* szPrefix, int nFormat, int dpiX, int dpiY,
              int nFrom, int nTo, int lpfn) {
    poppler::document* doc = find(hPDF);
    if (!doc) return 0;
    poppler::page_renderer renderer;
    int written = 0;
    for (int n = nFrom; n <= nTo; n++) {
        poppler::page* page = doc->create_page(n - 1);
        if (!page) continue;
        std::string file = std::string(szDir) + "/" + szPrefix + std::to_string(n) + ".jpg";
        if (renderer.render_page(page, dpiX, dpiY).save(file, "jpeg", dpiX)) written++;
        delete page;
    }
    return written;
}

}
