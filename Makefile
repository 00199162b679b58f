# Builds the stand-ins in stubs/, the program and its tests.
# make test: builds everything and runs the tests. make run: starts the program.
BIN := stubs/opencv/bin
STUBS := $(BIN)/cv100.dll $(BIN)/cxcore100.dll $(BIN)/highgui100.dll stubs/kernel32/libkernel32.so
export LD_LIBRARY_PATH := $(CURDIR)/$(BIN):$(CURDIR)/stubs/kernel32
XUNIT := $(or $(NUGET_PACKAGES),$(HOME)/.nuget/packages)/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe

.PHONY: stubs test run
stubs: $(STUBS)

# cv100.dll and cxcore100.dll hand on to Debian's OpenCV 4, which still exports their C functions.
$(BIN)/cv100.dll:
	mkdir -p $(BIN)
	$(CC) -shared -o $@ -x c /dev/null -Wl,--no-as-needed -lopencv_imgproc -lopencv_core
$(BIN)/cxcore100.dll:
	mkdir -p $(BIN)
	$(CC) -shared -o $@ -x c /dev/null -Wl,--no-as-needed -lopencv_core
$(BIN)/highgui100.dll: stubs/opencv/highgui100.cpp
	mkdir -p $(BIN)
	$(CXX) -shared -fPIC -O2 -I/usr/include/opencv4 -o $@ $< -lopencv_imgcodecs -lopencv_core
stubs/kernel32/libkernel32.so: stubs/kernel32/kernel32.c
	$(CC) -shared -fPIC -O2 -o $@ $< -ldl

test: stubs
	dotnet build tests/Histogram.Tests.vbproj
	timeout 900 xvfb-run -a mono $(XUNIT) tests/bin/Debug/net48/Histogram.Tests.dll

run: stubs
	dotnet build src/Histogram.vbproj
	$(if $(DISPLAY),,xvfb-run -a) mono src/bin/Debug/net48/Histogram.exe
