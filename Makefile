# Builds the program, the stand-ins in stubs/ and the tests, and runs the tests under Xvfb.
PRELOAD = $(CURDIR)/stubs/ptymodem/libptymodem.so
# The browser stand-in, under the name of each address that the program's Process.Start opens.
BROWSER = $(CURDIR)/stubs/Browser/bin

build:
	gcc -shared -fPIC -o $(PRELOAD) stubs/ptymodem/ptymodem.c -ldl
	for address in $$(grep -oh 'Process.Start("[^"]*")' src/*.vb | cut -d'"' -f2); do install -D stubs/Browser/browser.sh "$(BROWSER)/$$address"; done
	dotnet build tests/KIDSV2.Tests

test: build
	PATH=$(BROWSER):$$PATH LD_PRELOAD=$(PRELOAD) xvfb-run -a dotnet test tests/KIDSV2.Tests --no-build

.PHONY: build test
