# Builds the program, the stand-ins in stubs/ and the tests, and runs the tests under Xvfb.
PRELOAD = $(CURDIR)/stubs/ptymodem/libptymodem.so

build:
	gcc -shared -fPIC -o $(PRELOAD) stubs/ptymodem/ptymodem.c -ldl
	dotnet build tests/KIDSV2.Tests

test: build
	LD_PRELOAD=$(PRELOAD) xvfb-run -a dotnet test tests/KIDSV2.Tests --no-build

.PHONY: build test
